' Imports a tab-delimited text file of game key and play ID rows into the playlist selected in the
' tree, and exports that playlist's clips to a PowerPoint deck built from a template. The import
' reads the header row to find its key columns. It looks each play up through a stored procedure
' on the shared league connection, asks a video finder for the play's clips, and adds one media
' item with annotations for each clip it finds. Both handlers read the playlist from
' trvPlaylists.SelectedNode.Tag, so a playlist node must be selected first.
' removeLeadingTrainingQuotes trims one surrounding double quote from imported text values.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Web.HttpUtility
Imports Encryption.modEncryption
Imports Microsoft.Win32
Imports JalnoTra.JalnoTraLib
Imports SYRITRA.PowerPoint
Imports SYRITRAMessageBox

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Runs the whole import in one pass over the file. It maps the header columns, then reads data
	''' rows, fetches each distinct play from the database and adds its found clips to the selected
	''' playlist. At the end it reports any plays that had no video and refreshes the list view.
	''' </summary>
	Private Sub cMnuImportPlaylistTXT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cMnuImportPlaylistTXT.Click
		Dim OpenFileDialog1 As OpenFileDialog
		Dim sFileName As String = ""
		Dim reader As System.IO.StreamReader = Nothing
		Dim oSqlComm As SqlCommand = Nothing
		Dim oSqlReader As SqlDataReader = Nothing
		Dim PlayObj As Play = Nothing
		Dim GameKey As Int64 = -1
		Dim PlayId As Int64 = -1
		Dim objMediaPlays As JalnoTra.Play = Nothing
		Dim sHeaderSplit() As String
		Dim LINESplit() As String
		Dim nRows As Integer = 0
		Dim objVideoFinder As New FindVideoClass
        Dim btLeagueColumn As Short
		Dim btGameKeyColumn As Short
        Dim btPlayIDColumn As Short
        Dim btNameColumn As Short
        Dim btCommentColumn As Short
        Dim btDescriptionColumn As Short
        Dim sLeague As String = "SYRITRA"
        Dim sLastGameKey As String = ""
        Dim sLastPlayId As String = ""
        Dim sCurrGameKey As String = ""
        Dim sCurrPlayId As String = ""
		Dim CommentAnnotationValue As String = ""
		Dim bLeagueCol As Boolean = False
		Dim bGameKeyCol As Boolean = False
		Dim bPlayIDCol As Boolean = False
        Dim bNameCol As Boolean = False
        Dim bCommentCol As Boolean = False
        Dim bDescriptionCol As Boolean = False
        Dim bConnOpened As Boolean = False
        ' Collects a display label for each play whose finder returned no clip with a path, for
        ' the summary dialog at the end.
        Dim m_PlaysNotImported As New ArrayList
        ' Holds each header that is not a known column, stored as "header,index", so that every
        ' such column becomes a user annotation.
        Dim SearchFieldObjArr As New ArrayList
        Dim MediaFile As VideoClip
		Dim AnnotationObj As JalnoTra.UserAnnotation
        Dim bHasVideo As Boolean
		Dim objPlayList As JalnoTra.MediaPlayList
		Dim iLeagueObj As JalnoTra.League

		Try
			OpenFileDialog1 = Me.OpenFileDialog1

			OpenFileDialog1.FileName = ""
			OpenFileDialog1.Title = "Select the tab delimited text file to import"
			OpenFileDialog1.Multiselect = False
			OpenFileDialog1.Filter = "TXT (*.txt)|*.txt"

			Me.ShowCursor()
			If OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
				sFileName = OpenFileDialog1.FileName
			Else
				Exit Sub
			End If
			OpenFileDialog1 = Nothing
		Catch ex As Exception
			Messagebox.Show("Error opening Windows Folder Browser Dialog." & vbLf & vbLf & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
			Exit Sub
		End Try

		Try
			reader = New System.IO.StreamReader(New System.IO.FileStream(sFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))

			If reader.EndOfStream = True Then
				Messagebox.Show("The text file you selected contains no data.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning)
				Exit Sub
			End If

			' The first line must be the header row. Known names are matched in any letter case,
			' so "GameKey" and "GAMEKEY" both count.
			sHeaderSplit = reader.ReadLine().Split(vbTab)
			For Each sHeader As String In sHeaderSplit
                If UCase(sHeader) = "LEAGUE" Then
                    'Contains League column
                    bLeagueCol = True
                    btLeagueColumn = Array.IndexOf(Of String)(sHeaderSplit, sHeader)
                ElseIf UCase(sHeader) = "GAMEKEY" Then
                    'Contains Gamekey column
                    bGameKeyCol = True
                    btGameKeyColumn = Array.IndexOf(Of String)(sHeaderSplit, sHeader)
                ElseIf UCase(sHeader) = "PLAYID" Then
                    'Contains PlayID column
                    bPlayIDCol = True
                    btPlayIDColumn = Array.IndexOf(Of String)(sHeaderSplit, sHeader)
                ElseIf UCase(sHeader) = "NAME" Then
                    'Contains Name column
                    bNameCol = True
                    btNameColumn = Array.IndexOf(Of String)(sHeaderSplit, sHeader)
                ElseIf UCase(sHeader) = "COMMENT" Then
                    'Contains Comment column
                    bCommentCol = True
                    btCommentColumn = Array.IndexOf(Of String)(sHeaderSplit, sHeader)
                ElseIf UCase(sHeader) = "DESCRIPTION" Then
                    'Contains Description column
                    bDescriptionCol = True
                    btDescriptionColumn = Array.IndexOf(Of String)(sHeaderSplit, sHeader)
                Else
					'Annotation
                    SearchFieldObjArr.Add(sHeader & "," & Array.IndexOf(Of String)(sHeaderSplit, sHeader))
                End If
            Next

            ' GameKey and PlayId are the lookup keys for p_selectPlays, so the import stops before
            ' touching the database when either column is absent.
            If bGameKeyCol = False Then
                Messagebox.Show("Gamekey column is missing from tab delimited text file.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If bPlayIDCol = False Then
                Messagebox.Show("PlayId column is missing from tab delimited text file.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            panProgressLbl.Text = "Importing Data..."
            panProgressLbl.Visible = True
            System.Windows.Forms.Application.DoEvents()
            Cursor = Cursors.WaitCursor

            ' Items are added straight to this playlist object as rows are processed.
            objPlayList = trvPlaylists.SelectedNode.Tag

            Do While reader.EndOfStream = False
                LINESplit = reader.ReadLine().Split(vbTab)
                nRows += 1

                panProgressLbl.Text = "Adding play #" & nRows & " to Playlist"
                System.Windows.Forms.Application.DoEvents()
                Cursor = Cursors.WaitCursor

                If bLeagueCol Then
                    ' Each row with a League column overwrites sLeague. Rows without the column
                    ' keep the default "SYRITRA".
                    sLeague = LINESplit(btLeagueColumn)
                End If

                ' A row with fewer tab fields than a mapped column index throws here, and the
                ' outer Catch aborts the remaining rows.
                sCurrGameKey = LINESplit(btGameKeyColumn)
                sCurrPlayId = LINESplit(btPlayIDColumn)

                ' Rows missing either key are skipped. They do not update sLastGameKey or
                ' sLastPlayId.
                If sCurrGameKey = "" Or sCurrPlayId = "" Then Continue Do

                'connect to database
                Try
                    ' The connection is opened once, for the first data row that has both keys.
                    ' Only that row's league picks the database, and every later row reuses the
                    ' same connection. The Finally block closes it.
                    If Not bConnOpened Then
                        'Make sure that gSqlConnLeague and gOSqlConn have been set
                        If gOSqlConn Is Nothing Or gSqlConnLeague <> sLeague Then
                            'First make the connection so things are set up correctly
                            connectToDB(sLeague, False)
                        End If
                        ' connectToDB is called only when no connection exists yet or it belongs
                        ' to another league, so an existing connection for the same league is
                        ' reused.
                        gOSqlConn.Open()
                        bConnOpened = True
                    End If
                Catch ex As Exception
                    Messagebox.Show("Unable to perform import" & vbCrLf & vbCrLf & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
                    Exit Sub
                End Try

                'Get play from db
                If sCurrPlayId <> sLastPlayId Or (sCurrPlayId = sLastPlayId And sCurrGameKey <> sLastGameKey) Then
                    sLastGameKey = sCurrGameKey
                    sLastPlayId = sCurrPlayId
                    '=============================================================================================================================
                    oSqlComm = New SqlCommand("p_selectPlays", gOSqlConn)

                    ' The keys are passed as SqlDbType.Int, so a non-numeric key fails when the
                    ' command runs and ends the whole import through the outer Catch.
                    AddParameter(oSqlComm, True, "@GameKey", SqlDbType.Int, 0, sCurrGameKey)
                    AddParameter(oSqlComm, True, "@PlayId", SqlDbType.Int, 0, sCurrPlayId)
                    oSqlComm.CommandTimeout = 30
                    oSqlComm.CommandType = CommandType.StoredProcedure
                    oSqlReader = oSqlComm.ExecuteReader
                    If Not oSqlReader.Read() Then
                        ' An unknown pair throws and aborts the import. Media items already added
                        ' for earlier rows stay in the playlist object, but the list view refresh
                        ' below does not run.
                        Throw New InvalidOperationException("GameKey/Play ID combination not found." & vbCrLf & vbCrLf & "GameKey: " & sCurrGameKey & vbCrLf & "Play ID: " & sCurrPlayId)
                    End If

                    PlayObj = New Play
                    ' A League column with an empty value falls back to "SYRITRA" for the play's
                    ' league object.
                    If bLeagueCol And sLeague <> "" Then
                        PlayObj.League = sLeague
                        iLeagueObj = GetLeague(sLeague)
                    Else
                        PlayObj.League = "SYRITRA"
                        iLeagueObj = GetLeague("SYRITRA")
                    End If
                    PlayObj.Gamekey = oSqlReader("Gamekey")
                    PlayObj.Season = oSqlReader("Season")
                    PlayObj.SeasonType = oSqlReader("Season_Type")
                    ' Week is zero-padded to two digits, so 3 becomes "03".
                    PlayObj.Week = Format(CInt(oSqlReader("Week")), "00")
                    PlayObj.HomeClubName = CStr(oSqlReader("HomeClubName"))
                    PlayObj.VisitClubName = CStr(oSqlReader("VisitClubName"))
                    PlayObj.HomeclubCode = oSqlReader("HomeClub")
                    PlayObj.VisitClubCode = oSqlReader("VisitClub")
                    PlayObj.PlayId = CInt(oSqlReader("PlayId"))
                    ' Nullable columns default to 0 or an empty string. A null Down or YardsToGo
                    ' therefore later produces an empty generated name.
                    PlayObj.Quarter = CShort(IIf(Not (IsDBNull(oSqlReader("Quarter"))), oSqlReader("Quarter"), 0))
                    PlayObj.ClockTime = CStr(IIf(Not (IsDBNull(oSqlReader("ClockTime"))), oSqlReader("ClockTime"), ""))
                    PlayObj.PossessionTeam = CStr(IIf(Not (IsDBNull(oSqlReader("PossessionTeam"))), oSqlReader("PossessionTeam"), ""))
                    PlayObj.Down = CShort(IIf(Not (IsDBNull(oSqlReader("Down"))), oSqlReader("Down"), 0))
                    PlayObj.YardsToGo = CShort(IIf(Not (IsDBNull(oSqlReader("YardsToGo"))), oSqlReader("YardsToGo"), 0))
                    PlayObj.YardLine = CStr(IIf(Not (IsDBNull(oSqlReader("YardLine"))), oSqlReader("YardLine"), ""))
                    PlayObj.PlayDescription = CStr(IIf(Not (IsDBNull(oSqlReader("PlayDescription"))), oSqlReader("PlayDescription"), ""))
                    ' Sequence is padded to six integer and six decimal digits, so 12.5 becomes
                    ' "000012.500000".
                    PlayObj.Sequence = Format(CDbl(IIf(Not (IsDBNull(oSqlReader("Sequence"))), oSqlReader("Sequence"), 0)), "000000.000000")
                    ' The collection starts empty, so any clips looped over below come from the
                    ' FindVideoForPlay call.
                    PlayObj.VideoClips = New VideoClips
                    oSqlReader.Close()
                    oSqlComm.Dispose()

                    'Find Video for play
                    objVideoFinder.bFindVideoForSearch = True
                    objVideoFinder.FindVideoForPlay(PlayObj, "")

                    bHasVideo = False
                    ' Each clip that has a relative path becomes its own media item, so a play
                    ' with three camera angles adds three items that share the same row's
                    ' annotations.
                    For Each MediaFile In PlayObj.VideoClips
                        If MediaFile.RelativePath = "" Then
                            Continue For
                        End If

                        bHasVideo = True

                        'Add play to object
                        objMediaPlays = New JalnoTra.Play
                        objMediaPlays.League = iLeagueObj
                        objMediaPlays.GameKey = PlayObj.Gamekey
                        objMediaPlays.PlayID = PlayObj.PlayId

                        If bNameCol Then
                            ' An explicit Name column wins over the generated name, even when the
                            ' cell is empty.
                            objMediaPlays.Name = removeLeadingTrainingQuotes(LINESplit(btNameColumn))
                        Else
                            If PlayObj.Down = 0 Or PlayObj.YardsToGo = 0 Then
                                objMediaPlays.Name = ""
                            Else
                                ' Builds a down-and-distance label. For example, team "XX", down
                                ' 3, 7 yards to go and yard line "OPP 45" give "XX 3-7 OPP 45".
                                objMediaPlays.Name = PlayObj.PossessionTeam & " " & CInt(PlayObj.Down) & "-" & CInt(PlayObj.YardsToGo) & " " & PlayObj.YardLine
                            End If
                        End If

                        If bDescriptionCol Then
                            objMediaPlays.Description = removeLeadingTrainingQuotes(LINESplit(btDescriptionColumn))
                        Else
                            objMediaPlays.Description = removeLeadingTrainingQuotes(PlayObj.PlayDescription)
                        End If

                        ' Matching is case-sensitive. Any other value leaves Orientation at
                        ' whatever the new Play holds by default.
                        If MediaFile.Orientation = "North" Then
                            objMediaPlays.Orientation = JalnoTra.Orientation.North
                        ElseIf MediaFile.Orientation = "South" Then
                            objMediaPlays.Orientation = JalnoTra.Orientation.South
                        ElseIf MediaFile.Orientation = "East" Then
                            objMediaPlays.Orientation = JalnoTra.Orientation.East
                        ElseIf MediaFile.Orientation = "West" Then
                            objMediaPlays.Orientation = JalnoTra.Orientation.West
                        End If

                        ' Accepts either the exact "Coach..." name or the plain source name in any
                        ' case. An unmatched source leaves VideoSource unset.
                        If MediaFile.Source = "CoachScoreboard" Or UCase(MediaFile.Source) = "SCOREBOARD" Then
                            objMediaPlays.VideoSource = JalnoTra.VideoSource.Scoreboard
                        ElseIf MediaFile.Source = "CoachSideline" Or UCase(MediaFile.Source) = "SIDELINE" Then
                            objMediaPlays.VideoSource = JalnoTra.VideoSource.Sideline
                        ElseIf MediaFile.Source = "CoachEndzone" Or UCase(MediaFile.Source) = "ENDZONE" Then
                            objMediaPlays.VideoSource = JalnoTra.VideoSource.Endzone
                        ElseIf UCase(MediaFile.Source) = "NETWORK" Then
                            objMediaPlays.VideoSource = JalnoTra.VideoSource.Network
                        End If

                        objMediaPlays.MarkIn = MediaFile.MarkIn
                        objMediaPlays.MarkOut = MediaFile.MarkOut
                        objMediaPlays.RelativePath = MediaFile.RelativePath

                        'Add MediaPlay to MediaPlayList
                        objPlayList.MediaItems.Add(objMediaPlays)

                        For Each SearchFieldObj As String In SearchFieldObjArr
                            ' The stored index picks that column from the current row. The
                            ' annotations are built after the item is added to the playlist and
                            ' take its MediaItemID at that point.
                            AnnotationObj = New JalnoTra.UserAnnotation(0, SearchFieldObj.Split(",")(0), LINESplit(SearchFieldObj.Split(",")(1)), objMediaPlays.MediaItemID)
                            objMediaPlays.UserAnnotations.Add(AnnotationObj)
                        Next

                        CommentAnnotationValue = ""

                        If bCommentCol Then
                            CommentAnnotationValue = removeLeadingTrainingQuotes(LINESplit(btCommentColumn))
                        End If

                        'Add Comment annotation
                        AnnotationObj = New JalnoTra.UserAnnotation(0, "Comment", CommentAnnotationValue, objMediaPlays.MediaItemID)
                        objMediaPlays.UserAnnotations.Add(AnnotationObj)

                    Next

                    If bHasVideo = False Then
                        ' The label takes the last two characters of Season. For example, season
                        ' "2015", type "REG", week "03", teams "AAA" at "BBB" and play 57 give
                        ' "15-REG-03 AAA@BBB - PlayId: 57".
                        m_PlaysNotImported.Add(Strings.Right(PlayObj.Season, 2) & "-" & PlayObj.SeasonType & "-" & PlayObj.Week & " " & PlayObj.VisitClubCode & "@" & PlayObj.HomeclubCode & " - PlayId: " & PlayObj.PlayId)
                    End If

                End If

            Loop

            reader.Close()
            reader.Dispose()

            ' Plays without video get a dialog that lists them. Otherwise a plain completion
            ' message is shown.
            If m_PlaysNotImported.Count > 0 Then
                Dim frmDone As New frmDonePlaylist
                frmDone.lblMessage.Text = "Done importing plays into playlist '" & objPlayList.Name & "'. However, the following plays were not added to the playlist because video was not found for them."
                For Each P As String In m_PlaysNotImported
                    frmDone.lstPlaysNotAdded.Items.Add(P)
                Next
                frmDone.ShowDialog(Me)
                frmDone.Dispose()
            Else
                Messagebox.Show("Done importing plays into playlist '" & objPlayList.Name & "'.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            m_PlaysNotImported.Clear()
            m_PlaysNotImported = Nothing

            ' Reloads the selected node's items so that the newly added media items appear.
            LoadMediaItemsInListView(trvPlaylists.SelectedNode, True)

        Catch ex As Exception
            Messagebox.Show("Error importing plays from tab delimited text file." & vbCrLf & vbCrLf & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
            Exit Sub
        Finally
            ' Cleanup runs on every exit path, including early Exit Sub calls. It closes an open
            ' reader, the shared connection and the file, and resets the cursor and progress
            ' label.
            If (oSqlReader IsNot Nothing) Then
                If oSqlReader.IsClosed = False Then
                    oSqlReader.Close()
                    oSqlReader = Nothing
                End If
            End If
            If (Not gOSqlConn Is Nothing) Then
                If (gOSqlConn.State = ConnectionState.Open) Then gOSqlConn.Close()
            End If
            If (reader IsNot Nothing) Then reader.Dispose()
            Cursor = Cursors.Arrow

            panProgressLbl.Text = ""
            panProgressLbl.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Removes at most one double quote from the start and one from the end. For example, "abc" in
    ''' quotes becomes abc, and a lone quote becomes an empty string. A Nothing input raises inside
    ''' the Try, and the Catch returns Nothing unchanged.
    ''' </summary>
    Private Function removeLeadingTrainingQuotes(ByVal sInput As String) As String
        Try
            If sInput.Length > 0 Then
                If sInput(0) = """" Then
                    sInput = sInput.Remove(0, 1)
                End If
            End If

            If sInput.Length > 0 Then
                If sInput(sInput.Length - 1) = """" Then
                    sInput = sInput.Remove(sInput.Length - 1, 1)
                End If
            End If

            Return sInput

        Catch ex As Exception
            Return sInput
        End Try
    End Function

    ''' <summary>
    ''' Fills the template deck with one slide per playlist clip whose video file is found on an
    ''' active base path. Each slide gets a hidden-position text box holding the file path and mark
    ''' points. Nested playlists are skipped, and clips that are not found are reported afterwards.
    ''' </summary>
    Private Sub cMnuExportPlaylistPP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuExportPlaylistPP.Click
        Dim mi As JalnoTra.MediaItem
        Dim myVideoClip As JalnoTra.VideoClip
        Dim ObjPlaylist As JalnoTra.MediaPlayList
        Dim tb As SYRITRA.PowerPoint.Shape
        Dim ppt1 As SYRITRA.PowerPoint.Presentation
        Dim CurrSlide As Integer = 1
        Dim iMediaItemNum As Integer = 0
        Dim sMissingMedia As New ArrayList
        Dim bTooManyMediaItems As Boolean = False
        Dim resultsFolder As String
        Dim colMediaFiles() As String
        Dim sMedia As String
        Dim sFoundMedia As String

        Try
            ObjPlaylist = trvPlaylists.SelectedNode.Tag

            If PowerPointWrapper.Application Is Nothing Then
                Messagebox.Show("Sorry, we are unable to export this playlist due to the way PowerPoint was installed on this computer." & vbCrLf & _
                                "This can be easily fixed by reinstalling MS Office and setting the '.NET Programmability Support' option of PowerPoint to 'Run from My Computer'.", _
                                gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' PlaylistExport.pot must sit in the application's startup folder.
            If Not System.IO.File.Exists(System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "PlaylistExport.pot")) Then
                Messagebox.Show("The following PowerPoint template file can't be found." & vbCrLf & vbCrLf & "'" & System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "PlaylistExport.pot") & "'" & vbCrLf & vbCrLf & "Exporting to PowerPoint requires this file.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            ' The application is made visible and the presentation is left open. Nothing in this
            ' handler saves it.
            PowerPointWrapper.Application.Visible = True

            ppt1 = PowerPointWrapper.Application.Presentations.Open(System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "PlaylistExport.pot"), False, True, True)
            ' Slide 1 of the template is copied to the clipboard so that it can be pasted as the
            ' slide for each later clip.
            ppt1.Slides(1).Copy()

            'Loop through the media files in the playlist
            For Each mi In ObjPlaylist.MediaItems
                ' Nested playlists are skipped by comparing the type name. Any other item is cast
                ' to VideoClip, and an item of another type would throw into the outer Catch.
                If mi.GetType().ToString = "JalnoTra.MediaPlayList" Then
                    Continue For
                Else
                    myVideoClip = mi

                    ' Counts only non-playlist items, so the numbers in the missing list match
                    ' clip positions and ignore nested playlists.
                    iMediaItemNum += 1

                    'Get relative path of play
                    sFoundMedia = ""

                    'Find the video by searching the base path locations for it, and then concatenating the relative path from the catalog for the play.  By doing it this way
                    'it doesn't matter which base path location is missing - you will find the video if it exists in one of the base path locations on the playlist
                    For Each VP As VideoPath In gArrVideoBasePath

                        ' Offline and disabled base paths are never searched.
                        If VP.State = VideoPathState.Offline Or VP.State = VideoPathState.Disabled Then Continue For

                        If myVideoClip.RelativePath <> "" Then
                            resultsFolder = System.IO.Path.Combine(VP.Path, System.IO.Path.GetDirectoryName(myVideoClip.RelativePath))
                            If System.IO.Directory.Exists(resultsFolder) Then
                                ' Looks for any file whose name matches the clip's base name with
                                ' any extension. The first base path for which returnMediaFilePath
                                ' gives a non-empty result wins.
                                colMediaFiles = System.IO.Directory.GetFiles(resultsFolder, System.IO.Path.GetFileNameWithoutExtension(myVideoClip.RelativePath) & ".*")
                                sMedia = returnMediaFilePath(colMediaFiles)
                                If sMedia <> "" Then
                                    sFoundMedia = sMedia
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If sFoundMedia = "" Then
                        ' Only the first 30 missing clips are listed. Any further ones just set a
                        ' flag that adds a note to the message.
                        If sMissingMedia.Count < 30 Then
                            sMissingMedia.Add("Item#: " & iMediaItemNum & "   Relative Path: " & myVideoClip.RelativePath)
                        Else
                            bTooManyMediaItems = True
                        End If
                        Continue For
                    End If

                    ' The first found clip uses the template's own slide 1. Each later one pastes
                    ' the copied slide at position CurrSlide, so slides follow playlist order.
                    If CurrSlide <> 1 Then ppt1.Slides.Paste(CurrSlide)

                    ' The text box is placed at 800,0 and sized 200 by 20. Its text is "path,
                    ' markIn, markOut" so that each slide carries its clip's file and range.
                    tb = ppt1.Slides(CurrSlide).Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, 800.0F, 0.0F, 200.0F, 20.0F)
                    tb.Name = "CalroMex_mediafile"
                    tb.Text = sFoundMedia & ", " & myVideoClip.MarkIn & ", " & myVideoClip.MarkOut

                    CurrSlide += 1
                End If
            Next
            If sMissingMedia.Count > 0 Then
                Dim sMessage As String = ""
                For Each ms As String In sMissingMedia
                    sMessage &= ms & vbCrLf
                Next
                If bTooManyMediaItems = True Then
                    sMessage &= vbCrLf & "There were additional media items with missing video. Details on the first 30 items is displayed."
                End If
                ' Turning TopMost on and then off brings this form to the front before the warning
                ' appears.
                Me.TopMost = True
                Me.TopMost = False
                Messagebox.Show("Video for the following media items was not found." & vbCrLf & vbCrLf & sMessage, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception
            ' Any failure, including a COM error from PowerPoint or a failed cast, ends the export
            ' here, and slides made so far stay in the open presentation.
            Messagebox.Show("The following error occured when trying to export to PowerPoint." & vbCrLf & vbCrLf & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

End Class
