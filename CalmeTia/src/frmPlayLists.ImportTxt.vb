' Imports a tab-delimited text file into the playlist held by the selected tree node. The header
' row is matched by name to the known columns, and any header it does not recognise becomes an
' annotation field. An options dialog sets which video sources may add chunk items. Each data
' row's game key and play id are looked up, video is found for the play, and one media item is
' added per clip that has a path, with optional chunk items as well. Plays without video are
' listed at the end, and Finally always reloads the list view and restores the cursor.
Imports System.IO
Imports JalnoTra
Imports Telerik.WinControls
Imports CalmeTia.Models

Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements ISubscriber

    Private Sub ImportTxtPlaylist()
        ' fieldNames holds the header row split on tabs, and its length is the column count that
        ' every data row must match.
        Dim fieldNames(), myLine, taggedFieldName As String
        Dim hasLeagueColumn As Boolean = False
        Dim hasGamekeyColumn As Boolean = False
        Dim hasPlayIDColumn As Boolean = False
        Dim hasPlayNameColumn As Boolean = False
        Dim hasCommentColumn As Boolean = False
        Dim hasDescriptionColumn As Boolean = False
        ' These indexes are only meaningful when the matching has...Column flag is True; otherwise
        ' they stay at 0 and are never read.
        Dim gamekeyColumnIndex, playIDColumnIndex, leagueColumnIndex As Short
        Dim playNameColumnIndex, commentColumnIndex, descriptionColumnIndex As Short
        Dim txtFile As String = ""
        Dim showSideline As Boolean
        Dim showEndzone As Boolean
        Dim showEndzone2 As Boolean
        Dim showTVBroadcast As Boolean
        Dim showAll29 As Boolean
        Dim currentPlay As Play = Nothing
        Dim addedPlay As JalnoTra.MediaPlayList
        Dim newMediaItem As JalnoTra.Play = Nothing
        Dim newChunk As JalnoTra.Play = Nothing
        Dim newCommentUserAnnotation As JalnoTra.UserAnnotation
        Dim lineNumber As Integer = 0
        Dim lineSplit As String()
        Dim league As JalnoTra.League
        Dim videoFinder As VideoFinder
        ' With no League column this stays "NFL" for every row; with one, it is overwritten from
        ' each row.
        Dim leagueName As String = "NFL"
        Dim gameKey As String = ""
        ' lastGameKey and lastPlayId hold the previously processed pair, so that a row repeating
        ' the row just before it is skipped.
        Dim lastGameKey As String = ""
        Dim playId As String = ""
        Dim lastPlayId As String = ""
        Dim notAddedPlayNames As ArrayList = New ArrayList
        ' Each entry is a "header,index" string, for example "Formation,4", split on the comma
        ' later to get the annotation name and the column to read.
        Dim annotationCollectionFieldNames As ArrayList = New ArrayList
        Dim txtReader As StreamReader = Nothing

        ' One finder is shared by all rows; FindVideoForPlay is called on it once per distinct
        ' play.
        videoFinder = New VideoFinder(mediaCenterRequests, notifier)

        Try
            With OpenFileDialog1
                .FileName = String.Empty
                .Title = "Select the tab delimited text file to import"
                .Multiselect = False
                .Filter = "TXT (*.txt)|*.txt"

                If .ShowDialog(Me) = DialogResult.OK Then
                    txtFile = .FileName
                Else
                    'Nothing to import
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            ' This handler covers only the file dialog; an error here ends the method before any
            ' file is opened.
            RadMessageBox.Show("Error opening Windows Folder Browser Dialog." & vbLf & vbLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Exit Sub
        End Try
        Try
            ' FileShare.ReadWrite lets the file open even while another program has it open for
            ' writing.
            txtReader = New StreamReader(New FileStream(txtFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))

            ' Exit Sub inside this Try still runs Finally, so the reader is disposed and the list
            ' view is reloaded even on an empty file.
            If txtReader.EndOfStream Then
                RadMessageBox.Show("The text file you selected contains no data.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            End If

            myLine = txtReader.ReadLine
            fieldNames = myLine.Split(vbTab)

            'Loop through FieldNames
            For Each fieldName As String In fieldNames
                ' Header matching is case-insensitive through UCase. Array.IndexOf returns the
                ' first position of a name, so a header repeated twice records the first column's
                ' index for both.
                If UCase(fieldName) = "LEAGUE" Then
                    hasLeagueColumn = True
                    leagueColumnIndex = Array.IndexOf(fieldNames, fieldName)
                ElseIf UCase(fieldName) = "GAMEKEY" Then
                    hasGamekeyColumn = True
                    gamekeyColumnIndex = Array.IndexOf(fieldNames, fieldName)
                ElseIf UCase(fieldName) = "PLAYID" Then
                    hasPlayIDColumn = True
                    playIDColumnIndex = Array.IndexOf(fieldNames, fieldName)
                ElseIf UCase(fieldName) = "NAME" Then
                    hasPlayNameColumn = True
                    playNameColumnIndex = Array.IndexOf(fieldNames, fieldName)
                ElseIf UCase(fieldName) = "COMMENT" Then
                    hasCommentColumn = True
                    commentColumnIndex = Array.IndexOf(fieldNames, fieldName)
                ElseIf UCase(fieldName) = "DESCRIPTION" Then
                    hasDescriptionColumn = True
                    descriptionColumnIndex = Array.IndexOf(fieldNames, fieldName)
                Else
                    ' Any header that is not a known column becomes a user annotation, for example
                    ' "Formation" at position 4 is stored as "Formation,4".
                    annotationCollectionFieldNames.Add(fieldName & "," & Array.IndexOf(fieldNames, fieldName))
                End If
            Next
            ' GameKey and PlayId are required; League, Name, Comment and Description are optional.
            If hasGamekeyColumn = False Then
                RadMessageBox.Show("Gamekey column is missing from tab delimited text file.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            End If
            If hasPlayIDColumn = False Then
                RadMessageBox.Show("PlayId column is missing from tab delimited text file.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            End If

            ' The check boxes are read only after the options dialog closes without Cancel; Cancel
            ' ends the import before any row is read.
            Dim f As frmImportOptions
            f = New frmImportOptions
            f.ShowDialog(Me)
            If f.DialogResult = DialogResult.Cancel Then
                Exit Sub
            End If
            showSideline = f.chkShowSideline.Checked
            showEndzone = f.chkShowEndzone.Checked
            showEndzone2 = f.chkShowEndzone2.Checked
            showTVBroadcast = f.chkShowTVBroadcast.Checked
            showAll29 = f.chkShowAll29.Checked

            ' DoEvents lets the form repaint after the dialog closes, before the wait cursor is
            ' set.
            Application.DoEvents()
            Me.Cursor = Cursors.WaitCursor

            ' Every item goes into the MediaPlayList stored in the selected node's Tag. With no
            ' node selected this throws, and the general handler below reports it.
            addedPlay = trvPlayLists.SelectedNode.Tag
            While Not txtReader.EndOfStream 'Read until end of file
                myLine = txtReader.ReadLine
                lineSplit = myLine.Split(vbTab)

                ' Rows must have exactly as many tab-separated fields as the header. lineNumber
                ' counts only rows already accepted, so a mismatch on the first data row is
                ' reported as row #0.
                If fieldNames.Length <> lineSplit.Length Then
                    RadMessageBox.Show("Data issue with row #" & lineNumber & " of text file. Tab delimited data doesn't match number of columns defined in the first row.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                    Exit Sub
                Else
                    ' lineNumber is also used by the Catch messages to say which play failed.
                    lineNumber += 1
                End If

                ' DoEvents runs once per row to keep the window responsive during a long import.
                Application.DoEvents()
                Me.Cursor = Cursors.WaitCursor
                If hasLeagueColumn Then
                    leagueName = lineSplit(leagueColumnIndex)
                End If
                gameKey = lineSplit(gamekeyColumnIndex)
                playId = lineSplit(playIDColumnIndex)
                ' Rows with an empty game key or play id are skipped. Otherwise a row is processed
                ' unless it repeats the previous pair exactly: (100,5),(100,5),(101,5) processes
                ' the first and third rows only.
                If (gameKey <> "" And playId <> "") AndAlso (playId <> lastPlayId Or (playId = lastPlayId And gameKey <> lastGameKey)) Then
                    lastGameKey = gameKey
                    lastPlayId = playId
                    ' CInt throws on a non-numeric key or id; that is caught by the general
                    ' handler and aborts the rest of the import.
                    Dim candidatePlaysCollection As PlayCollection = PlayCollection.GetPlays(leagueName, CInt(gameKey), CInt(playId))
                    If candidatePlaysCollection.Count <= 0 Then
                        ' A missing play stops the whole import at this row; items already added
                        ' to the playlist stay there.
                        Throw New InvalidOperationException("GameKey/Play ID combination not found." & vbCrLf & vbCrLf & "GameKey: " & gameKey & vbCrLf & "Play ID: " & playId)
                    Else
                        ' Only the first matching play is used when several are returned.
                        currentPlay = candidatePlaysCollection.First
                        ' An empty League cell falls back to "NFL" here, both for the play's
                        ' league and for the League object given to each media item.
                        If hasLeagueColumn And leagueName <> "" Then
                            currentPlay.League = leagueName
                            league = Helpers.GetLeague(leagueName)
                        Else
                            currentPlay.League = "NFL"
                            league = Helpers.GetLeague("NFL")
                        End If

                        ' The loop below reads currentPlay.VideoClips after this call; clips with
                        ' no RelativePath are ignored.
                        videoFinder.findVideoForSearch = True
                        videoFinder.FindVideoForPlay(currentPlay, "")

                        'Iterate through videoclips
                        Dim idFoundForVideoClip As Boolean = False
                        ' idFoundForVideoClip turns True on the first clip with a path; if it
                        ' stays False, the play is reported as not added.
                        For Each videoClip As VideoClip In currentPlay.VideoClips
                            If Not videoClip.RelativePath = "" Then
                                idFoundForVideoClip = True
                                newMediaItem = New JalnoTra.Play
                                newMediaItem.League = league
                                newMediaItem.GameKey = currentPlay.Gamekey
                                newMediaItem.PlayID = currentPlay.PlayId
                                If hasPlayNameColumn Then
                                    newMediaItem.Name = RemoveLeadingTrainingQuotes(lineSplit(playNameColumnIndex))
                                Else
                                    ' Without a Name column the name is built from down and
                                    ' distance, for example team "DAL", down 3, to go 7, yard line
                                    ' "DAL 35" gives "DAL 3-7 DAL 35". It is empty when down or
                                    ' yards to go is zero.
                                    If currentPlay.Down = 0 Or currentPlay.YardsToGo = 0 Then
                                        newMediaItem.Name = ""
                                    Else
                                        newMediaItem.Name = currentPlay.PossessionTeam & " " & currentPlay.Down & "-" & currentPlay.YardsToGo & " " & currentPlay.YardLine
                                    End If
                                End If
                                If hasDescriptionColumn Then
                                    newMediaItem.Description = RemoveLeadingTrainingQuotes(lineSplit(descriptionColumnIndex))
                                Else
                                    newMediaItem.Description = RemoveLeadingTrainingQuotes(currentPlay.PlayDescription)
                                End If
                                ' Orientation comparison is case-sensitive; an unmatched value
                                ' leaves the item's default orientation.
                                If videoClip.Orientation = "North" Then
                                    newMediaItem.Orientation = JalnoTra.Orientation.North
                                ElseIf videoClip.Orientation = "South" Then
                                    newMediaItem.Orientation = JalnoTra.Orientation.South
                                ElseIf videoClip.Orientation = "East" Then
                                    newMediaItem.Orientation = JalnoTra.Orientation.East
                                ElseIf videoClip.Orientation = "West" Then
                                    newMediaItem.Orientation = JalnoTra.Orientation.West
                                End If
                                ' A source matches either its exact "Coach..." form or the plain
                                ' name in any case. Network and All29 match only by plain name,
                                ' and an unmatched source leaves VideoSource unset.
                                If videoClip.Source = "CoachScoreboard" Or UCase(videoClip.Source) = "SCOREBOARD" Then
                                    newMediaItem.VideoSource = JalnoTra.VideoSource.Scoreboard
                                ElseIf videoClip.Source = "CoachSideline" Or UCase(videoClip.Source) = "SIDELINE" Then
                                    newMediaItem.VideoSource = JalnoTra.VideoSource.Sideline
                                ElseIf videoClip.Source = "CoachEndzone" Or UCase(videoClip.Source) = "ENDZONE" Then
                                    newMediaItem.VideoSource = JalnoTra.VideoSource.Endzone
                                ElseIf videoClip.Source = "CoachEndzone2" Or UCase(videoClip.Source) = "ENDZONE2" Then
                                    newMediaItem.VideoSource = JalnoTra.VideoSource.Endzone2
                                ElseIf UCase(videoClip.Source) = "NETWORK" Then
                                    newMediaItem.VideoSource = JalnoTra.VideoSource.Network
                                ElseIf UCase(videoClip.Source) = "ALL29" Then
                                    newMediaItem.VideoSource = JalnoTra.VideoSource.All29
                                End If
                                newMediaItem.MarkIn = videoClip.MarkIn
                                newMediaItem.MarkOut = videoClip.MarkOut
                                newMediaItem.RelativePath = videoClip.RelativePath
                                ' The camera source's NativeBitrate chooses which media file's
                                ' path is used, both for the main item and for its chunks.
                                Dim cameraSource As LocatorCameraSource = gLocatorGames.GetGame(currentPlay.Gamekey).LocatorCameraSources.GetCameraSource(videoClip.LocationCameraSourceID)
                                ' Chunks with ID 0 give the main item its path: the first media
                                ' file at native bitrate replaces the clip's path. Exit For leaves
                                ' only the media-file loop, so with several ID-0 chunks the last
                                ' match wins.
                                If videoClip.collChunks.Count > 0 Then
                                    For Each chunk As Chunk In videoClip.collChunks
                                        If chunk.ID = 0 Then
                                            For Each mediafile As Chunk.MediaFile In chunk.collMediaFiles
                                                If mediafile.Bitrate = cameraSource.NativeBitrate Then
                                                    newMediaItem.RelativePath = mediafile.RelativePath
                                                    'Exit to right bitrate
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    Next
                                End If
                                'Add video clip to playlist
                                addedPlay.MediaItems.Add(newMediaItem)

                                'Add tagged field values.
                                For Each taggedFieldName In annotationCollectionFieldNames
                                    ' Each extra column adds one annotation named by its header
                                    ' and holding that row's cell, tied to the item's MediaItemID
                                    ' as it stands at this point.
                                    newCommentUserAnnotation = New JalnoTra.UserAnnotation(0, taggedFieldName.Split(",")(0), lineSplit(taggedFieldName.Split(",")(1)), newMediaItem.MediaItemID)
                                    newMediaItem.UserAnnotations.Add(newCommentUserAnnotation)

                                Next

                                'Add comment
                                Dim comment As String = ""
                                If hasCommentColumn Then
                                    comment = RemoveLeadingTrainingQuotes(lineSplit(commentColumnIndex))
                                End If
                                ' A Comment annotation is always added, with an empty string when
                                ' the file has no Comment column.
                                newCommentUserAnnotation = New JalnoTra.UserAnnotation(0, "Comment", comment, newMediaItem.MediaItemID)
                                newMediaItem.UserAnnotations.Add(newCommentUserAnnotation)

                                'Add Chunks if user selected to include them.
                                If gPreferencesPlaylistsIncludeChunks Then
                                    If videoClip.collChunks.Count > 0 Then
                                        If (videoClip.Source = "Sideline" And showSideline = False) Then
                                            'Do nothing
                                        ElseIf (videoClip.Source = "Endzone" And showEndzone = False) Then
                                            'Do nothing
                                        ElseIf (videoClip.Source = "Endzone2" And showEndzone2 = False) Then
                                            'Do nothing
                                        ElseIf (videoClip.Source = "Network" And showTVBroadcast = False) Then
                                            'Do nothing
                                        ElseIf (videoClip.Source = "All29" And showAll29 = False) Then
                                            'Do nothing
                                        Else
                                            For Each chunk As Chunk In videoClip.collChunks
                                                ' Each chunk with a non-zero ID becomes its own
                                                ' item, for example ID 3 gives "Chunk 3". It copies
                                                ' league, game, play, source and description from
                                                ' the main item and takes its marks from the media
                                                ' file's frames.
                                                If chunk.ID <> 0 Then
                                                    For Each mediafile As Chunk.MediaFile In chunk.collMediaFiles
                                                        If mediafile.Bitrate = cameraSource.NativeBitrate Then
                                                            newChunk = New JalnoTra.Play
                                                            newChunk.League = newMediaItem.League
                                                            newChunk.GameKey = newMediaItem.GameKey
                                                            newChunk.PlayID = newMediaItem.PlayID
                                                            newChunk.Name = "Chunk " & chunk.ID
                                                            newChunk.VideoSource = newMediaItem.VideoSource
                                                            newChunk.Description = newMediaItem.Description
                                                            newChunk.MarkIn = mediafile.MarkInFrame
                                                            newChunk.MarkOut = mediafile.MarkOutFrame
                                                            newChunk.RelativePath = mediafile.RelativePath

                                                            'Add video clip to playlist
                                                            addedPlay.MediaItems.Add(newChunk)
                                                            ' Unlike the main item, each chunk item is also
                                                            ' added to the form's taggedMediaItems collection.
                                                            taggedMediaItems.Add(newChunk)
                                                            'Add tagged field values.
                                                            For Each taggedFieldName In annotationCollectionFieldNames
                                                                newCommentUserAnnotation = New JalnoTra.UserAnnotation(0, taggedFieldName.Split(",")(0), lineSplit(taggedFieldName.Split(",")(1)), newChunk.MediaItemID)
                                                                newChunk.UserAnnotations.Add(newCommentUserAnnotation)

                                                            Next

                                                            ' comment already holds the row's value from the
                                                            ' main item; this reads the same cell again.
                                                            If hasCommentColumn Then
                                                                comment = RemoveLeadingTrainingQuotes(lineSplit(commentColumnIndex))
                                                            End If
                                                            'Add comment
                                                            newCommentUserAnnotation = New JalnoTra.UserAnnotation(0, "Comment", comment, newChunk.MediaItemID)
                                                            newChunk.UserAnnotations.Add(newCommentUserAnnotation)

                                                            'Exit to right bitrate
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        ' The summary entry joins the last two characters of the season, the
                        ' season type, the week, visitor@home and the play id, for example
                        ' "19-REG-5 NE@NYJ - PlayId: 123".
                        If Not idFoundForVideoClip Then
                            notAddedPlayNames.Add(Microsoft.VisualBasic.Right(currentPlay.Season, 2) & "-" & currentPlay.SeasonType & "-" & currentPlay.Week & " " & currentPlay.VisitClubCode & "@" & currentPlay.HomeclubCode & " - PlayId: " & currentPlay.PlayId)
                        End If
                    End If
                End If
            End While

            ' Finally also disposes the reader, which covers every early exit and exception.
            txtReader.Close()
            txtReader.Dispose()

            ' The summary form is shown only when some play had no video; otherwise a plain
            ' completion message appears.
            If notAddedPlayNames.Count > 0 Then
                Dim frmDonePlaylist As frmDonePlaylist
                frmDonePlaylist = New frmDonePlaylist

                frmDonePlaylist.lblMessage.Text = "Done importing plays into playlist '" & addedPlay.Name & "'. However, the following plays were not added to the playlist because video was not found for them."
                For Each play As String In notAddedPlayNames
                    frmDonePlaylist.lstPlaysNotAdded.Items.Add(play)
                Next
                frmDonePlaylist.ShowDialog(Me)
                frmDonePlaylist.Dispose()
            Else
                RadMessageBox.Show("Done importing plays into playlist '" & addedPlay.Name & "'.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
            End If

            notAddedPlayNames.Clear()
            notAddedPlayNames = Nothing
        Catch ex As InvalidOperationException
            RadMessageBox.Show("Error importing play #" & lineNumber & " from tab delimited text file." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
        Catch ex As Exception
            RadMessageBox.Show("Error importing play #" & lineNumber & " from tab delimited text file." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
        Finally
            ' Finally runs on every exit, including the early Exit Sub calls inside this Try, so
            ' the selected node's items are reloaded even after a partial import.
            If txtReader IsNot Nothing Then txtReader.Dispose()
            LoadMediaItemsInListView(Me.trvPlayLists.SelectedNode, True)
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

End Class
