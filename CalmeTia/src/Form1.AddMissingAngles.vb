' Adds missing camera angles (sideline, end zone, network) to plays in the selected playlist, and
' also holds the playlist item context-menu handlers for editing a clip, showing properties,
' finding a deleted date and cancelling a list load. For each selected play, the add routine first
' collects the angles already present in the adjacent list rows that share its game key and play
' id. It then reads the game's details through the p_selectPlays stored procedure and uses them to
' find the game XML file. It reads the play's angle nodes from that file and has FindVideoClass
' resolve the video paths. Each new Play item is inserted into the MediaPlayList next to the
' angles it already has, and then the playlist is refreshed and the list view reloaded. The code
' shares form-level state: gOSqlConn and gSqlConnLeague for the database, mFrmEditVideo while the
' trim dialog is open, and the mCancelLoadMediaItems flag.
Imports System.IO
Imports JalnoTra
Imports System.Xml
Imports System.Data.SqlClient
Imports NFLMessageBox
Imports System.ServiceModel
Imports System.Linq

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' NumAdded and NumNotFound feed the summary shown in Finally. bCancel suppresses that summary
    ''' when a database error message has already been shown.
    ''' </summary>
    Private Sub cmnuAddMissingAnglesMediaItem_Click(sender As Object, e As EventArgs) Handles cmnuAddMissingAnglesMediaItem.Click
        Dim NumAdded As Integer = 0
        Dim NumNotFound As Integer = 0
        Dim bCancel As Boolean = False
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim JoinPlayList As MediaPlayList
            ' The selected tree node's Tag must be a MediaPlayList. With no node selected or
            ' another Tag type, an exception reaches the outer Catch.
            JoinPlayList = trvPlaylists.SelectedNode.Tag
            Dim SelectedPlayItem As MediaItem = Nothing
            Dim bJoinNetwork As Boolean = False
            Dim bJoinEndZone As Boolean = False
            Dim bJoinSideline As Boolean = False
            Dim JoinSidelineClip As JalnoTra.Play
            Dim JoinEndZoneClip As JalnoTra.Play
            Dim JoinNetworkClip As JalnoTra.Play
            ' sTemp and sTempPlayId hold the game key and play id of the last processed play, so
            ' consecutive selected rows of the same play are handled once.
            Dim sTemp, sTempPlayId As String
            sTemp = ""
            sTempPlayId = ""
            ' nIndex holds the list index of the last processed selected row, which is reselected
            ' after the reload. It stays -1 when no Play was processed.
            Dim nIndex As Integer = -1
            Dim JoinPlayVideoClip As JalnoTra.Play = Nothing
            For Each lstSelectedItem As ListViewItem In lvwPlaylistItems.SelectedItems
                SelectedPlayItem = lstSelectedItem.Tag
                ' The runtime type name must be exactly JalnoTra.Play, so every other media item
                ' type in the selection is skipped.
                If SelectedPlayItem.GetType.ToString = "JalnoTra.Play" Then
                    ' itxTemp keeps the selected row's index as the start of the upward scan,
                    ' because lstIndex2 is advanced by the downward scan first.
                    Dim itxTemp As Integer = lstSelectedItem.Index
                    Dim lstIndex2 As Integer = lstSelectedItem.Index
                    JoinPlayVideoClip = SelectedPlayItem
                    ' The flags and clip references are reset for each selected play, so they
                    ' describe only that play's angles.
                    bJoinNetwork = False
                    bJoinEndZone = False
                    bJoinSideline = False
                    JoinNetworkClip = Nothing
                    JoinEndZoneClip = Nothing
                    JoinSidelineClip = Nothing
                    ' The check compares only against the immediately previous processed play. For
                    ' example, selecting the sideline and end zone rows of play 12 back to back
                    ' processes play 12 once, because the first pass already scans both rows.
                    If sTemp = JoinPlayVideoClip.GameKey.ToString And sTempPlayId = JoinPlayVideoClip.PlayID.ToString Then
                        Continue For
                    Else
                        sTemp = JoinPlayVideoClip.GameKey
                        sTempPlayId = JoinPlayVideoClip.PlayID
                    End If
                    ' The selected clip's own angle is recorded before the neighbouring rows are
                    ' scanned.
                    If JoinPlayVideoClip.VideoSource = VideoSource.SideLine Then ' CoachSideline
                        bJoinSideline = True
                        JoinSidelineClip = JoinPlayVideoClip
                    ElseIf JoinPlayVideoClip.VideoSource = VideoSource.Endzone Then ' CoachEndZone 
                        bJoinEndZone = True
                        JoinEndZoneClip = JoinPlayVideoClip
                    ElseIf JoinPlayVideoClip.VideoSource = VideoSource.Network Then ' TV Broadcast
                        bJoinNetwork = True
                        JoinNetworkClip = JoinPlayVideoClip
                    End If

                    ' The one below searches down the list
                    lstIndex2 = lstIndex2 + 1
                    ' This loop walks the following rows while their Play has the same game key
                    ' and play id. The first Play row with a different key stops the scan, and
                    ' non-Play rows are stepped over. For example, with rows 4 (play 12 sideline),
                    ' 5 (play 12 end zone) and 6 (play 13), selecting row 4 finds the end zone at
                    ' row 5 and stops at row 6.
                    While lstIndex2 < lvwPlaylistItems.Items.Count
                        Dim lstItem As ListViewItem = lvwPlaylistItems.Items(lstIndex2)
                        SelectedPlayItem = lstItem.Tag
                        If SelectedPlayItem.GetType.ToString = "JalnoTra.Play" Then
                            Dim JoinPlayItemVideoClip As JalnoTra.Play = SelectedPlayItem
                            If JoinPlayVideoClip.GameKey = JoinPlayItemVideoClip.GameKey And _
                                    JoinPlayVideoClip.PlayID = JoinPlayItemVideoClip.PlayID Then
                                If JoinPlayItemVideoClip.VideoSource = VideoSource.SideLine Then ' CoachSideline
                                    bJoinSideline = True
                                    JoinSidelineClip = JoinPlayItemVideoClip
                                ElseIf JoinPlayItemVideoClip.VideoSource = VideoSource.Endzone Then ' CoachEndZone 
                                    bJoinEndZone = True
                                    JoinEndZoneClip = JoinPlayItemVideoClip
                                ElseIf JoinPlayItemVideoClip.VideoSource = VideoSource.Network Then ' TV Broadcast
                                    bJoinNetwork = True
                                    JoinNetworkClip = JoinPlayItemVideoClip
                                End If
                            Else
                                Exit While
                            End If
                        End If
                        lstIndex2 = lstIndex2 + 1
                    End While

                    ' The one below searches up the list
                    lstIndex2 = itxTemp - 1
                    ' This is the same scan upward from the row above the selection. Together the
                    ' two scans cover the whole contiguous run of rows for this play around the
                    ' selected row.
                    While lstIndex2 >= 0
                        Dim lstItem As ListViewItem = lvwPlaylistItems.Items(lstIndex2)
                        SelectedPlayItem = lstItem.Tag
                        If SelectedPlayItem.GetType.ToString = "JalnoTra.Play" Then
                            Dim JoinPlayItemVideoClip As JalnoTra.Play = SelectedPlayItem
                            If JoinPlayVideoClip.GameKey = JoinPlayItemVideoClip.GameKey And _
                                JoinPlayVideoClip.PlayID = JoinPlayItemVideoClip.PlayID Then
                                If JoinPlayItemVideoClip.VideoSource = VideoSource.SideLine Then ' CoachSideline
                                    bJoinSideline = True
                                    JoinSidelineClip = JoinPlayItemVideoClip
                                ElseIf JoinPlayItemVideoClip.VideoSource = VideoSource.Endzone Then ' CoachEndZone 
                                    bJoinEndZone = True
                                    JoinEndZoneClip = JoinPlayItemVideoClip
                                ElseIf JoinPlayItemVideoClip.VideoSource = VideoSource.Network Then ' TV Broadcast
                                    bJoinNetwork = True
                                    JoinNetworkClip = JoinPlayItemVideoClip
                                End If
                            Else
                                Exit While
                            End If
                        End If
                        lstIndex2 = lstIndex2 - 1
                    End While
                    ' look up the angles if any of them is missing
                    If Not bJoinSideline Or Not bJoinEndZone Or Not bJoinNetwork Then
                        Dim seasonType, week, homeClub, visitClub As String
                        Dim strGameKey As String
                        Dim strPlayId As String
                        strGameKey = ""
                        strPlayId = ""
                        Me.Cursor = Cursors.WaitCursor
                        strGameKey = JoinPlayVideoClip.GameKey
                        strPlayId = JoinPlayVideoClip.PlayID
                        Try
                            ' A connection is made when none exists or when the current one is for
                            ' a different league than the play's. A failure here shows its own
                            ' error, sets bCancel and leaves the handler, but Finally still
                            ' restores the cursor.
                            If gOSqlConn Is Nothing Or gSqlConnLeague <> JoinPlayVideoClip.League.LeagueName Then
                                connectToDB(JoinPlayVideoClip.League.LeagueName, False)
                            End If
                        Catch ex As Exception
                            Messagebox.Show("Unable to add missing angles for Playlist items. Problem connecting to Gamevideo database." & vbCrLf & vbCrLf & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
                            bCancel = True
                            Exit Sub
                        End Try
                        ' The connection is opened per play and closed on each exit path below. If
                        ' an exception leaves it open, the outer Catch closes it.
                        gOSqlConn.Open()
                        ' The stored procedure is keyed by game key and play id. Only its first
                        ' row is read, and it supplies the season, season type, week and club
                        ' names that locate the XML file.
                        Dim sqlComm As New SqlClient.SqlCommand("p_selectPlays", gOSqlConn)
                        AddParameter(sqlComm, True, "@GameKey", SqlDbType.Int, 0, strGameKey)
                        AddParameter(sqlComm, True, "@PlayId", SqlDbType.Int, 0, strPlayId)
                        sqlComm.CommandTimeout = 30
                        sqlComm.CommandType = CommandType.StoredProcedure

                        Dim sqlReader As SqlDataReader = sqlComm.ExecuteReader
                        If Not sqlReader.HasRows Then
                            sqlReader.Close()
                            sqlComm.Dispose()
                            gOSqlConn.Close()
                            Messagebox.Show("Unable to add missing angles for Playlist items. Game data is missing from Gamevideo database.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error)
                            bCancel = True
                            ' Exit Try leaves the outer Try, so the remaining selected items, the
                            ' playlist refresh and the list reload are skipped. The summary is
                            ' also suppressed because bCancel is set.
                            Exit Try
                        End If
                        sqlReader.Read()
                        Dim seasonYear As String
                        seasonYear = sqlReader("Season")
                        seasonType = sqlReader("Season_Type")
                        ' The week is zero-padded to two digits; for example, 3 becomes "03".
                        week = Format(CInt(sqlReader("Week")), "00")
                        homeClub = sqlReader("HomeClubName")
                        visitClub = sqlReader("VisitClubName")
                        sqlReader.Close()
                        sqlComm.Dispose()
                        gOSqlConn.Close()

                        Dim strXmlFilename As String = ""
                        ' An empty result is treated as no file and counted once in NumNotFound
                        ' further down.
                        strXmlFilename = findXMLFileForGame(JoinPlayVideoClip.League.LeagueName, JoinPlayVideoClip.GameKey, seasonYear, seasonType, week, homeClub, visitClub)
                        Dim xmlAnglesDoc As New XmlDocument()
                        ' Clearing XmlResolver keeps the load from resolving external entities or
                        ' DTDs referenced by the file.
                        xmlAnglesDoc.XmlResolver = Nothing

                        If strXmlFilename <> "" Then
                            xmlAnglesDoc.Load(strXmlFilename)
                            ' search for selected play in GameVideo xml file
                            Dim xmlAnglesPlayNode As XmlNode = xmlAnglesDoc.SelectSingleNode("NFLGameVideo/Game/Plays/Play[@PlayId='" & JoinPlayVideoClip.PlayID & "']")
                            If xmlAnglesPlayNode Is Nothing Then
                                NumNotFound += 1
                            Else
                            ' A lookup Play is built and resolved for every angle node, even for
                            ' angles the play already has.
                            For Each xmlAnglePlayNode As XmlNode In xmlAnglesPlayNode.ChildNodes
                                Dim NFLPlayJoin As New Play()
                                NFLPlayJoin.League = JoinPlayVideoClip.League.LeagueName
                                NFLPlayJoin.Gamekey = JoinPlayVideoClip.GameKey
                                NFLPlayJoin.Season = seasonYear
                                NFLPlayJoin.SeasonType = seasonType
                                NFLPlayJoin.Week = week
                                NFLPlayJoin.HomeClubName = homeClub
                                NFLPlayJoin.VisitClubName = visitClub
                                NFLPlayJoin.PlayId = JoinPlayVideoClip.PlayID
                                NFLPlayJoin.VideoClips = New VideoClips()

                                Dim FrmFindJoinVideoForm As New FindVideoClass
                                FrmFindJoinVideoForm.bFindVideoForSearch = True
                                ' The loops below read the clips this call leaves in
                                ' NFLPlayJoin.VideoClips.
                                FrmFindJoinVideoForm.FindVideoForPlay(NFLPlayJoin, "")

                                ' A sideline item is added only when none exists and the node's
                                ' Source is CoachSideline. A node without a Source attribute makes
                                ' .Value throw, and that exception goes to the outer Catch.
                                If Not bJoinSideline And xmlAnglePlayNode.Attributes("Source").Value = "CoachSideline" Then
                                    ' The new item copies its league, keys, name, description and
                                    ' orientation from the selected clip, and takes its mark-in
                                    ' and mark-out frames from the XML node.
                                    Dim CopyNFLPlayJoin As New JalnoTra.Play
                                    CopyNFLPlayJoin.League = JoinPlayVideoClip.League
                                    CopyNFLPlayJoin.GameKey = JoinPlayVideoClip.GameKey
                                    CopyNFLPlayJoin.PlayID = JoinPlayVideoClip.PlayID
                                    CopyNFLPlayJoin.Name = JoinPlayVideoClip.Name
                                    CopyNFLPlayJoin.Description = JoinPlayVideoClip.Description
                                    CopyNFLPlayJoin.Orientation = JoinPlayVideoClip.Orientation
                                    CopyNFLPlayJoin.VideoSource = VideoSource.SideLine
                                    CopyNFLPlayJoin.MarkIn = xmlAnglePlayNode.Attributes("MarkInFrame").Value
                                    CopyNFLPlayJoin.MarkOut = xmlAnglePlayNode.Attributes("MarkOutFrame").Value

                                    For Each vcXMl As VideoClip In NFLPlayJoin.VideoClips
                                        ' This matches a resolved clip whose Source is
                                        ' CoachSideline or SIDELINE in any case. A match with an
                                        ' empty RelativePath is counted as not found and the
                                        ' search continues.
                                        If vcXMl.Source = "CoachSideline" Or UCase(vcXMl.Source) = "SIDELINE" Then
                                            If vcXMl.RelativePath <> "" Then
                                                CopyNFLPlayJoin.RelativePath = vcXMl.RelativePath

                                                ' Placement keeps the order sideline, end zone,
                                                ' network. The sideline item goes before an existing
                                                ' end zone, otherwise before the network item,
                                                ' otherwise at the end of the playlist.
                                                If bJoinEndZone Then
                                                    JoinPlayList.MediaItems.Insert(CopyNFLPlayJoin, JoinEndZoneClip, NewItemLocation.Before)
                                                ElseIf bJoinNetwork Then
                                                    JoinPlayList.MediaItems.Insert(CopyNFLPlayJoin, JoinNetworkClip, NewItemLocation.Before)
                                                Else
                                                    JoinPlayList.MediaItems.Add(CopyNFLPlayJoin)
                                                End If

                                                ' copy over the play clip's user annotations
                                                For Each anno As UserAnnotation In JoinPlayVideoClip.UserAnnotations
                                                    ' Each annotation keeps its ID, name and value but
                                                    ' is bound to the new item's MediaItemID.
                                                    Dim anno2 As New UserAnnotation(anno.ID, anno.AnnotationName, anno.Value, CopyNFLPlayJoin.MediaItemID)
                                                    CopyNFLPlayJoin.UserAnnotations.Add(anno2)
                                                Next
                                                ' Updating the clip reference and flag lets later
                                                ' end zone and network insertions position
                                                ' themselves relative to this item. It also stops
                                                ' another node from adding a second sideline.
                                                JoinSidelineClip = CopyNFLPlayJoin
                                                bJoinSideline = True
                                                NumAdded += 1
                                                ' The loop stops at the first clip with a usable
                                                ' path.
                                                Exit For
                                            Else
                                                ' Every matching clip with an empty path adds one,
                                                ' so a single angle can raise NumNotFound more than
                                                ' once.
                                                NumNotFound += 1
                                            End If
                                        End If
                                    Next

                                End If
                                ' The end zone angle is matched on a Source of CoachEndzone, with
                                ' the same copy steps as the sideline branch.
                                If Not bJoinEndZone And xmlAnglePlayNode.Attributes("Source").Value = "CoachEndzone" Then
                                    Dim CopyNFLPlayJoin As New JalnoTra.Play
                                    CopyNFLPlayJoin.League = JoinPlayVideoClip.League
                                    CopyNFLPlayJoin.GameKey = JoinPlayVideoClip.GameKey
                                    CopyNFLPlayJoin.PlayID = JoinPlayVideoClip.PlayID
                                    CopyNFLPlayJoin.Name = JoinPlayVideoClip.Name
                                    CopyNFLPlayJoin.Description = JoinPlayVideoClip.Description
                                    CopyNFLPlayJoin.Orientation = JoinPlayVideoClip.Orientation
                                    CopyNFLPlayJoin.VideoSource = VideoSource.Endzone
                                    CopyNFLPlayJoin.MarkIn = xmlAnglePlayNode.Attributes("MarkInFrame").Value
                                    CopyNFLPlayJoin.MarkOut = xmlAnglePlayNode.Attributes("MarkOutFrame").Value

                                    For Each vcXMl As VideoClip In NFLPlayJoin.VideoClips
                                        If vcXMl.Source = "CoachEndzone" Or UCase(vcXMl.Source) = "ENDZONE" Then
                                            If vcXMl.RelativePath <> "" Then
                                                CopyNFLPlayJoin.RelativePath = vcXMl.RelativePath

                                                ' The end zone item goes after the sideline item,
                                                ' otherwise before the network item, otherwise at
                                                ' the end of the playlist.
                                                If bJoinSideline Then
                                                    JoinPlayList.MediaItems.Insert(CopyNFLPlayJoin, JoinSidelineClip, NewItemLocation.After)
                                                ElseIf bJoinNetwork Then
                                                    JoinPlayList.MediaItems.Insert(CopyNFLPlayJoin, JoinNetworkClip, NewItemLocation.Before)
                                                Else
                                                    JoinPlayList.MediaItems.Add(CopyNFLPlayJoin)
                                                End If

                                                For Each anno As UserAnnotation In JoinPlayVideoClip.UserAnnotations
                                                    Dim anno2 As New UserAnnotation(anno.ID, anno.AnnotationName, anno.Value, CopyNFLPlayJoin.MediaItemID)
                                                    CopyNFLPlayJoin.UserAnnotations.Add(anno2)
                                                Next
                                                JoinEndZoneClip = CopyNFLPlayJoin
                                                bJoinEndZone = True
                                                NumAdded += 1
                                                Exit For
                                            Else
                                                NumNotFound += 1
                                            End If
                                        End If
                                    Next

                                End If
                                ' The network angle is recognised by "TVBroadcast" anywhere in the
                                ' ID attribute rather than by Source. InStr returns 0 when the
                                ' text is absent.
                                If Not bJoinNetwork And InStr(xmlAnglePlayNode.Attributes("ID").Value, "TVBroadcast") <> 0 Then
                                    Dim CopyNFLPlayJoin As New JalnoTra.Play
                                    CopyNFLPlayJoin.League = JoinPlayVideoClip.League
                                    CopyNFLPlayJoin.GameKey = JoinPlayVideoClip.GameKey
                                    CopyNFLPlayJoin.PlayID = JoinPlayVideoClip.PlayID
                                    CopyNFLPlayJoin.Name = JoinPlayVideoClip.Name
                                    CopyNFLPlayJoin.Description = JoinPlayVideoClip.Description
                                    CopyNFLPlayJoin.Orientation = JoinPlayVideoClip.Orientation
                                    CopyNFLPlayJoin.VideoSource = VideoSource.Network
                                    ' The mark-in is moved earlier by gSecondsBeforeBallsnap
                                    ' multiplied by 59.94, subtracted from the XML frame. For
                                    ' example, 2 and 1000 give 1000 - 119.88 = 880.12 before
                                    ' assignment to MarkIn.
                                    CopyNFLPlayJoin.MarkIn = xmlAnglePlayNode.Attributes("MarkInFrame").Value - gSecondsBeforeBallsnap * 59.94
                                    CopyNFLPlayJoin.MarkOut = xmlAnglePlayNode.Attributes("MarkOutFrame").Value

                                    For Each vcXMl As VideoClip In NFLPlayJoin.VideoClips
                                        ' Only resolved clips whose Source is NETWORK in any case
                                        ' qualify.
                                        If UCase(vcXMl.Source) = "NETWORK" Then
                                            If vcXMl.RelativePath <> "" Then
                                                CopyNFLPlayJoin.RelativePath = vcXMl.RelativePath
                                                ' The network item goes after the end zone item,
                                                ' otherwise after the sideline item, otherwise at
                                                ' the end of the playlist.
                                                If bJoinEndZone Then
                                                    JoinPlayList.MediaItems.Insert(CopyNFLPlayJoin, JoinEndZoneClip, NewItemLocation.After)
                                                ElseIf bJoinSideline Then
                                                    JoinPlayList.MediaItems.Insert(CopyNFLPlayJoin, JoinSidelineClip, NewItemLocation.After)
                                                Else
                                                    JoinPlayList.MediaItems.Add(CopyNFLPlayJoin)
                                                End If

                                                For Each anno As UserAnnotation In JoinPlayVideoClip.UserAnnotations
                                                    Dim anno2 As New UserAnnotation(anno.ID, anno.AnnotationName, anno.Value, CopyNFLPlayJoin.MediaItemID)
                                                    CopyNFLPlayJoin.UserAnnotations.Add(anno2)
                                                Next
                                                JoinNetworkClip = CopyNFLPlayJoin
                                                bJoinNetwork = True
                                                NumAdded += 1
                                                Exit For
                                            Else
                                                NumNotFound += 1
                                            End If
                                        End If
                                    Next
                                End If
                            Next
                            End If
                        Else
                            ' A missing XML file counts as one not-found, however many angles the
                            ' play lacks.
                            NumNotFound += 1
                        End If
                    End If
                    ' This is recorded only for processed Play rows; skipped duplicates and
                    ' non-Play rows leave nIndex unchanged.
                    nIndex = lstSelectedItem.Index
                End If
            Next
            ' The playlist is refreshed and the list rebuilt from the selected tree node so the
            ' inserted items appear. The row at the old index is then reselected, and after
            ' insertions above it that row may hold a different item.
            JoinPlayList.MediaItems.Refresh()
            LoadMediaItemsInListView(trvPlaylists.SelectedNode, True)
            If nIndex <> -1 Then
                If lvwPlaylistItems.Items(nIndex) IsNot Nothing Then
                    lvwPlaylistItems.Items(nIndex).Selected = True
                    lvwPlaylistItems.Items(nIndex).EnsureVisible()
                End If
            End If
        Catch ex As Exception
            ' Closing here leaves the shared connection closed, so the next handler can call Open
            ' on it again.
            If gOSqlConn IsNot Nothing AndAlso gOSqlConn.State <> ConnectionState.Closed Then gOSqlConn.Close()
            Messagebox.Show("Unable to add missing angles for Playlist items." & vbCrLf & vbCrLf & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            ' The summary also appears after the outer Catch warning. Only database errors
            ' reported earlier set bCancel.
            If Not bCancel Then
                Dim strAngle As String = ""
                Dim strNotFound As String = ""
                ' The singular "angle" is used only when exactly one was added.
                If NumAdded = 1 Then strAngle = "angle" Else strAngle = "angles"
                If NumNotFound > 0 Then strNotFound = vbCrLf & vbCrLf & "Unable to add " & NumNotFound & " missing angles. Check your media paths, this is caused by not being to find the Game XML files and video."
                Messagebox.Show("Done adding " & NumAdded & " missing " & _
                                strAngle & "." & strNotFound, _
                                gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' The cursor is restored on every path, including the Exit Sub after a connection
            ' failure.
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ' Edit Video Item
    Private Sub cMnuEditVideoClipMediaItem_Click(sender As Object, e As EventArgs) Handles cMnuEditVideoClipMediaItem.Click
        ' Editing is refused whenever a sorter is attached to the list view.
        If lvwPlaylistItems.ListViewItemSorter IsNot Nothing Then
            Messagebox.Show("Unable to edit the video clips of this playlist because it is sorted. Please refresh this playlist and try editing again.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        ' mFrmEditVideo holds the trim dialog at form level while it is open, and Finally disposes
        ' and clears it on every path.
        mFrmEditVideo = New frmTrimVideo
        Try
            ' instantiate play object from selected listitem 
            Dim oVideoClip As JalnoTra.VideoClip = lvwPlaylistItems.SelectedItems(0).Tag

            ' load playclip into frmtrimvideo
            mFrmEditVideo.mVideoClip = oVideoClip
            ' The initial mark-in and mark-out are handed to the dialog separately from the clip
            ' object.
            mFrmEditVideo.mFileRelPath = oVideoClip.RelativePath
            mFrmEditVideo.mInitMarkIn = oVideoClip.MarkIn
            mFrmEditVideo.mInitMarkOut = oVideoClip.MarkOut

            ' show mediaplayer in frmtrimvideo

            ShowCursor()
            Me.Cursor = Cursors.Arrow
            ' ShowDialog is modal and returns only when the dialog closes, after which pending
            ' window messages are processed before disposal.
            mFrmEditVideo.ShowDialog(Me)
            Application.DoEvents()

        Catch ex As Exception
            ' This catches an empty selection (SelectedItems(0) throws) or a Tag that is not a
            ' VideoClip. Return here still runs Finally.
            Messagebox.Show("Error opening Edit video clip dialog.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
            Return
        Finally
            mFrmEditVideo.Dispose()
            mFrmEditVideo = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Opens the attributes dialog modally for the first selected item. It is called by the
    ''' Properties menu handler, and any failure, including an empty selection, is reported as a
    ''' message.
    ''' </summary>
    Private Sub DoShowPropertiesMediaItem()
        Dim frmMediaItemAttributesForm As New frmMediaItemAttributes
        Try
            ' then get selected item
            Dim selMedia As MediaItem = lvwPlaylistItems.SelectedItems(0).Tag
            ' then set value of frmMediaItemAttributesForm.mMediaIteml to selected media item object
            frmMediaItemAttributesForm.mMediaItem = selMedia

            ShowCursor()
            frmMediaItemAttributesForm.ShowDialog(Me)
            frmMediaItemAttributesForm.Dispose()
        Catch ex As Exception
            Messagebox.Show("Error displaying media item properties. " & vbCrLf & vbCrLf & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        End Try
    End Sub

    ' shows the properties of the selected playlist item
    Private Sub cMnuPropertiesMediaItem_Click(sender As Object, e As EventArgs) Handles cMnuPropertiesMediaItem.Click
        DoShowPropertiesMediaItem()
    End Sub

    ''' <summary>
    ''' Returns the item's own DeletedDate as a string, or else the first non-null DeletedDate found
    ''' walking up the ParentObject chain. For example, an item inside a deleted playlist reports
    ''' that playlist's date. It returns "" when nothing is set or any exception occurs.
    ''' </summary>
    Private Function GetDeletedDate(oMediaItem As MediaItem) As String
        Try
            Dim strDeletedDate As String = ""
            ' get its deleted date
            If oMediaItem.DeletedDate IsNot Nothing Then
                strDeletedDate = oMediaItem.DeletedDate
            Else
                ' If oMediaItem.DeletedDate = Nothing chk to make sure that oMediaItem hasn't a parent that has been deleted
                Dim oParentMediaItem As MediaPlayList = oMediaItem.ParentObject
                While oParentMediaItem IsNot Nothing
                    If oParentMediaItem.DeletedDate IsNot Nothing Then
                        strDeletedDate = oParentMediaItem.DeletedDate
                        Exit While
                    End If
                    oParentMediaItem = oParentMediaItem.ParentObject
                End While
            End If
            Return strDeletedDate
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Sets the form-level mCancelLoadMediaItems flag. It has no Handles clause, and its sender and
    ''' EventArgs signature lets it be attached to an event at run time.
    ''' </summary>
    Private Sub CancelLoadMediaItemsInListView(sender As Object, e As EventArgs)
        mCancelLoadMediaItems = True
    End Sub

End Class
