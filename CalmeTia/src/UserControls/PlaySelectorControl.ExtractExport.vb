' Handles the play list's context-menu actions: deleting selected plays and their clips from the
' owning playlist, loading the game of a selected play, extracting the selected plays' video clips
' to a folder, and exporting the selected plays as tab-separated text. Every action works on
' ucPlayList.SelectedPlays and reports results through RadMessageBox, and most of them show a wait
' cursor that a Finally block puts back to an arrow. Deletion notifies subscribers through
' notifier and then restarts CalroMex at 0, while extraction clears CalroMex before copying or
' splitting files. Extraction finds each clip's file under gArrVideoBasePath and keeps only clips
' that pass IsVideoClipSelected, which reads the camera angle states in cameraAngleThumbs.
Imports System.IO
Imports JalnoTra
Imports CalmeTia.Models
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Namespace UserControls
    Partial Public Class PlaySelectorControl
        Inherits System.Windows.Forms.UserControl
        Implements ISubscriber

#Region "Member Variables"

#End Region

#Region "TopContext Menu Handlers playselector"

        ''' <summary>
        ''' Deletes every selected play from the playlist that owns the first selected play's first
        ''' clip. Each clip's media item is removed from that playlist, and then the play is removed
        ''' from the list control. Afterwards the media items are refreshed, subscribers are told,
        ''' the selection is put back and playback restarts at 0.
        ''' </summary>
        Private Sub cMnuPlayDelete_Click(sender As Object, e As EventArgs) Handles cMnuPlayDelete.Click
            Dim playlist As MediaPlayList = Nothing
            Try
                Dim bPerm As Boolean
                Dim strMessage As String
                Dim intOrigIndex As Integer
                ShowCursor()

                ' The modifier keys are read when the click is handled, so Shift must be held
                ' while the menu item is chosen to make the deletion permanent.
                If (Control.ModifierKeys = Keys.Shift) Then
                    bPerm = True
                End If

                ' Exiting here still runs the Finally block, but playlist is Nothing at this
                ' point, so only the cursor is reset.
                If ucPlayList.SelectedPlays.Count = 0 Then
                    Exit Sub
                End If

                ' This needs at least one clip on the first selected play. Otherwise the exception
                ' is reported by the Catch and nothing is deleted.
                playlist = ucPlayList.SelectedPlays(0).VideoClips(0).oMPLParent

                ' Builds the confirmation text. One play with PlayId 42 gives "this item (PlayID
                ' 42)", and a PlayId of 0 uses the description instead. Three plays give "these 3
                ' items". Both forms then end with the playlist name.
                If ucPlayList.SelectedPlays.Count = 1 Then
                    If (ucPlayList.SelectedPlays(0).PlayId <> 0) Then
                        strMessage = "this item " & "(PlayID " & ucPlayList.SelectedPlays(0).PlayId & ")"
                    Else
                        strMessage = "this item " & "(" & ucPlayList.SelectedPlays(0).PlayDescription & ")"
                    End If
                Else
                    strMessage = "these " & ucPlayList.SelectedPlays.Count & " items"
                End If
                strMessage &= " from Playlist " & "'" & playlist.Name & "'?"

                ' Answering No restores the cursor and leaves. The Finally block still runs and
                ' may refresh the recycle bin, because playlist is already set.
                If bPerm Then
                    If RadMessageBox.Show("Are you sure you want to permanently delete " & strMessage, "Delete Permanently", MessageBoxButtons.YesNo, Telerik.WinControls.RadMessageIcon.Question) = DialogResult.No Then
                        Me.Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                Else
                    If RadMessageBox.Show("Are you sure you want to delete " & strMessage, "Delete", MessageBoxButtons.YesNo, Telerik.WinControls.RadMessageIcon.Question) = DialogResult.No Then
                        Me.Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                End If

                Me.Cursor = Cursors.WaitCursor
                ' The saved index is reduced to 0 when the first row was selected and to 1 for any
                ' other row. For example, a selection at row 7 becomes 1, so after deletion the
                ' selection lands on the first or second remaining row.
                intOrigIndex = ucPlayList.SelectedPlayIndex
                If intOrigIndex = 0 Then
                    intOrigIndex = 0
                Else
                    intOrigIndex = 1
                End If

                For Each play As Play In ucPlayList.SelectedPlays

                    For Each videoClip As VideoClip In play.VideoClips
                        If bPerm Then
                            ' The second argument to Remove is False for a permanent deletion and
                            ' True for a normal one. This is the only place the Shift choice
                            ' changes what is done.
                            playlist.MediaItems.Remove(videoClip.oMediaItem, False)
                        Else
                            playlist.MediaItems.Remove(videoClip.oMediaItem, True)
                        End If
                    Next

                    ucPlayList.RemovePlay(play)
                Next

                ' refresh the playlist's media item collection
                playlist.MediaItems.Refresh()
                ' Subscribers are notified only after Refresh, so they read the updated media item
                ' collection.
                notifier.Notify(Me, MessageType.PlaylistsRefreshMediaItems)

                ' set selected play's index 
                ' a value of -1 indcates there are no plays in the playlist so we skip the setting
                If (intOrigIndex < ucPlayList.FilteredPlayCount And intOrigIndex <> -1) Then
                    ucPlayList.SelectedPlayIndex = intOrigIndex
                End If

                ' start the media player
                CalroMex.Play(0)


            Catch ex As Exception
                RadMessageBox.Show("Unable to delete." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Finally
                ' refresh Rec Bin if Deleted playlist is nothing there, but in original playlist in temp location (// path not setup as 'Deleted')
                If (playlist IsNot Nothing) Then
                    ' Runs after success, cancel or error, as long as the playlist was resolved.
                    ' The recycle bin is refreshed only when both OriginalParentPath and the
                    ' deleted date from Helpers.GetDeletedDate are empty.
                    If playlist.OriginalParentPath = "" And Helpers.GetDeletedDate(playlist) = "" Then
                        notifier.Notify(Me, MessageType.PlaylistsRefreshRecycleBin)
                    End If
                End If

                Me.Cursor = Cursors.Arrow
            End Try
        End Sub

        ''' <summary>
        ''' Opens the game of the first selected play and then selects that play by PlayId. Every
        ''' early exit inside the Try still reaches the Finally block, which resets the cursor.
        ''' </summary>
        Private Sub cMnuPlayLoadGame_Click(sender As Object, e As EventArgs) Handles cMnuPlayLoadGame.Click
            Try
                Me.Cursor = Cursors.WaitCursor

                ' if there are no plays selected, exit sub
                If ucPlayList.SelectedPlays.Count = 0 Then
                    Exit Sub
                End If

                Dim play = ucPlayList.SelectedPlays(0)

                ' if the gamekey is 0 or -1, exit sub
                If (play.Gamekey = 0) Or (play.Gamekey = -1) Then
                    RadMessageBox.Show("Unable to load game. Selected item is not a play with GSIS data.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                    Exit Sub
                End If

                ' The game file is found from league, season, season type, week and game key. A
                ' null or empty path ends the action with a message.
                Dim GameFile = GameHelpers.FindGameFile(play.League, play.Season, play.SeasonType, play.Week, play.Gamekey)
                If String.IsNullOrEmpty(GameFile) Then
                    RadMessageBox.Show("Unable to load game. Game data is missing from Gamevideo database.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                    Exit Sub
                End If
                Dim rGame = GameHelpers.LoadGameFromFile(GameFile, True)
                ' The game must be loaded before SelectPlay, because the play is looked up by its
                ' id in the loaded game.
                LoadGame(rGame, "Home", False)
                SelectPlay(play.PlayId)

            Catch ex As Exception
                RadMessageBox.Show("Unable to load game." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)

            Finally
                Me.Cursor = Cursors.Arrow
            End Try
        End Sub

#End Region

#Region "Video Clip code"

        ''' <summary>
        ''' Asks for an output folder and extracts with the success message turned on. The dialog is
        ''' disposed on both paths.
        ''' </summary>
        Private Sub cMnuPlayExtractVideoClips_Click(sender As Object, e As EventArgs) Handles cMnuPlayExtractVideoClips.Click

            Dim frmExtractClips As New frmExtractClips
            If frmExtractClips.ShowDialog(Me) = DialogResult.Cancel Then
                frmExtractClips.Dispose()
                Exit Sub
            Else
                Dim outputPath As String
                ' The path is read before Dispose, because the form's field is not read after
                ' that.
                outputPath = frmExtractClips.mFullPath
                frmExtractClips.Dispose()
                ExtractVideoClipsAdHoc(outputPath, True)
            End If
        End Sub

        ''' <summary>
        ''' Writes each selected, locatable clip into extractPath. A whole file is copied, and a
        ''' marked range is cut out with CalroMex.SplitMedia. Files are numbered by clipCount, which
        ''' starts at 1 and runs across all plays. A clip skipped by the filter gets no number,
        ''' while a clip whose file is missing still uses one. At the end one message is shown.
        ''' Failure comes first, then partial success, then success, and success is shown only when
        ''' showSuccess is True.
        ''' </summary>
        Private Sub ExtractVideoClipsAdHoc(extractPath As String, Optional showSuccess As Boolean = True)
            Dim fileExtractSuccess As Boolean
            Dim extractErrorCode As CalroMex.ErrorCode
            Dim extractFailed As Boolean = False
            Dim rErrorCode As CalroMex.ErrorCode
            Dim FullName As String = ""
            Dim directoryName As String = ""
            Dim fileName() As String
            Dim mediafilepath As String = ""
            Dim mediafilefullpath As String = ""
            Dim destFileName As String = ""
            Dim clipsArray As New ArrayList
            Dim returnCode As [Global].eExtractReturnCodes
            ' This stays Success unless some clip's source file cannot be found on any base path.
            returnCode = [Global].eExtractReturnCodes.Success
            Dim clipCount As Integer = 1
            Try
                ' reset media player object
                Me.CalroMex.ClearMedia()
                Me.CalroMex.TopText = ""
                Me.CalroMex.BottomText = ""

                rlblBottomText.Text = ""

                Me.Cursor = Cursors.WaitCursor
                For Each play As Play In ucPlayList.SelectedPlays
                    For Each vidClip As VideoClip In play.VideoClips
                        ' skip if videoclip is not a video clip object or its camera angle is not selected
                        If vidClip.RelativePath = "" OrElse Not IsVideoClipSelected(vidClip) Then
                            Continue For
                        End If
                        mediafilefullpath = ""
                        FullName = vidClip.RelativePath
                        ' Base paths are tried in order, and offline or disabled ones are skipped.
                        ' The first base path whose directory exists and holds a matching file is
                        ' used.
                        For Each videoBasePath As VideoPath In gArrVideoBasePath
                            If videoBasePath.State = VideoPathState.Offline Or videoBasePath.State = VideoPathState.Disabled Then
                                Continue For
                            End If
                            If vidClip.RelativePath = "" Then
                                Continue For
                            End If
                            'set variables
                            FullName = vidClip.RelativePath
                            directoryName = IO.Path.Combine(videoBasePath.Path, IO.Path.GetDirectoryName(vidClip.RelativePath))

                            'VERIFY DIRECTORY
                            If Not IO.Directory.Exists(directoryName) Then
                                Continue For
                            End If

                            'GET MEDIA FILE PATH
                            fileName = System.IO.Path.GetFileName(vidClip.RelativePath).Split("_")
                            If fileName.Count = 5 Then
                                If IsNumeric(fileName(0)) AndAlso IsNumeric(fileName(1)) Then
                                    ' Thumnail and Video Clip is named differntly:
                                    ' {Sequence}_{Gamekey}_{PlayId}_Coach_{Timestamp}.*
                                    ' {Sequence}_{Gamekey}_{PlayId}_Coach.*
                                    If System.IO.Path.GetExtension(vidClip.RelativePath).Length = 3 Then
                                        fileName = IO.Directory.GetFiles(directoryName, System.IO.Path.GetFileNameWithoutExtension(vidClip.RelativePath).Substring(0, System.IO.Path.GetFileNameWithoutExtension(vidClip.RelativePath).LastIndexOf("_") + 1) & "*.*")
                                    Else
                                        fileName = IO.Directory.GetFiles(directoryName, System.IO.Path.GetFileName(vidClip.RelativePath).Substring(0, System.IO.Path.GetFileName(vidClip.RelativePath).LastIndexOf("_") + 1) & "*.*")
                                    End If
                                Else
                                    ' Other names search for the name followed by ".*". The
                                    ' extension is dropped only when it is three characters
                                    ' counting the dot, so "clip.ts" searches "clip.*" and
                                    ' "clip.mp4" searches "clip.mp4.*".
                                    If System.IO.Path.GetExtension(vidClip.RelativePath).Length = 3 Then
                                        fileName = IO.Directory.GetFiles(directoryName, System.IO.Path.GetFileNameWithoutExtension(vidClip.RelativePath) & ".*")
                                    Else
                                        fileName = IO.Directory.GetFiles(directoryName, System.IO.Path.GetFileName(vidClip.RelativePath) & ".*")
                                    End If
                                End If
                            Else
                                If System.IO.Path.GetExtension(vidClip.RelativePath).Length = 3 Then
                                    fileName = IO.Directory.GetFiles(directoryName, System.IO.Path.GetFileNameWithoutExtension(vidClip.RelativePath) & ".*")
                                Else
                                    fileName = IO.Directory.GetFiles(directoryName, System.IO.Path.GetFileName(vidClip.RelativePath) & ".*")
                                End If
                            End If
                            ' An empty result from returnMediaFilePath moves the search on to the
                            ' next base path.
                            mediafilepath = returnMediaFilePath(fileName)
                            ' DUPLICATE VIDEO CLIPS CODE:
                            ' IF VIDEO CLIP EXISTS, JUST SET THE FILE PATH AND BREAK FROM FOR LOOP
                            If mediafilepath <> "" Then
                                mediafilefullpath = mediafilepath
                                Exit For
                            Else
                                Continue For
                            End If

                        Next

                        ' VIDEO FILE EXISTS
                        If mediafilefullpath <> "" Then
                            ' A play with a league and a valid game key and play id gets a
                            ' structured name. For example, clipCount 2, Gamekey 12345, PlayId 678
                            ' and Source "CoachSideline" with ".mp4" give
                            ' "2_12345_678_Sideline.mp4". Other plays use the count and the clip's
                            ' Name.
                            If play.League <> "" And play.Gamekey <> -1 And play.Gamekey <> 0 And play.PlayId <> -1 And play.PlayId <> 0 Then
                                destFileName = clipCount & "_" & play.Gamekey & "_" & play.PlayId & "_" & Replace(vidClip.Source, "Coach", "") & IO.Path.GetExtension(mediafilefullpath)
                            Else
                                destFileName = clipCount & "_" & vidClip.Name & IO.Path.GetExtension(mediafilefullpath)
                            End If
                            Dim destpath As String = IO.Path.Combine(extractPath, destFileName)

                            clipsArray.Add(destFileName)
                            ' if the extract file already exists, skip file extraction altogether
                            If Not IO.File.Exists(destpath) Then
                                ' The pair MarkIn 0 and MarkOut -1 takes the plain copy path. Any
                                ' other marks are converted to Integer and passed to SplitMedia,
                                ' which writes audio and video.
                                If (vidClip.MarkIn = 0 And vidClip.MarkOut = -1) Then
                                    Try
                                        ' A failed copy is caught here, so one bad file does not
                                        ' stop the other clips.
                                        IO.File.Copy(mediafilefullpath, IO.Path.Combine(extractPath, destFileName))
                                        fileExtractSuccess = True
                                    Catch ex As Exception
                                        fileExtractSuccess = False
                                    End Try
                                Else
                                    fileExtractSuccess = Me.CalroMex.SplitMedia(mediafilefullpath, CType(vidClip.MarkIn, Integer), CType(vidClip.MarkOut, Integer), IO.Path.Combine(extractPath, destFileName), Global.CalroMex.SplitMediaMode.AudioVideo, Nothing, Nothing, rErrorCode)
                                End If
                                If Not fileExtractSuccess Then
                                    ' Only the code from a failed split is kept. After the loop, any
                                    ' failure selects the error message over the
                                    ' partial-success message.
                                    extractErrorCode = rErrorCode
                                    extractFailed = True
                                End If
                            End If
                        Else
                            ' When no file was found, the name is still built, using the extension
                            ' of the relative path, and recorded. Nothing is written, and the run
                            ' is marked as partial success.
                            If play.League <> "" And play.Gamekey <> -1 And play.Gamekey <> 0 And play.PlayId <> -1 And play.PlayId <> 0 Then
                                destFileName = clipCount & "_" & play.Gamekey & "_" & play.PlayId & "_" & Replace(vidClip.Source, "Coach", "") & IO.Path.GetExtension(FullName)
                            Else
                                destFileName = clipCount & "_" & vidClip.Name & IO.Path.GetExtension(FullName)
                            End If
                            Dim destpath As String = IO.Path.Combine(extractPath, destFileName)
                            clipsArray.Add(destFileName)
                            returnCode = [Global].eExtractReturnCodes.Success_Some_Media_Files_Not_Found
                        End If

                        ' The count goes up for every clip that reached the lookup, whether or not
                        ' its file was found.
                        clipCount += 1
                    Next
                Next
                ' Check extract fail
                If extractFailed Then
                    ' If there was an extract error, show error message
                    RadMessageBox.Show("Video Clip extraction encountered an error." & vbNewLine & vbNewLine & extractErrorCode.ToString, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                ElseIf returnCode = [Global].eExtractReturnCodes.Success_Some_Media_Files_Not_Found Then
                    ' This is reached only when no copy or split failed. The partial-success
                    ' message is shown whether or not showSuccess is set.
                    RadMessageBox.Show("Video Clip extraction completed however some video clips were unable to be extracted.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
                Else
                    ' showSuccess hides only the message for a fully successful run.
                    If showSuccess Then
                        RadMessageBox.Show("Video Clip extraction was successfully completed.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
                    End If
                End If

            Catch ex As Exception
                ' An exception outside the per-file copy, for example from Directory.GetFiles,
                ' stops the whole run. Files already written stay in the folder.
                RadMessageBox.Show("Video Clip extraction encountered an error." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Finally
                Me.Cursor = Cursors.Arrow
            End Try
        End Sub

        ''' <summary>
        ''' Maps a clip's Source to a camera angle and returns whether that angle is selected in
        ''' cameraAngleThumbs. Matching is on exact strings, and any Source not listed returns True,
        ''' so such clips are always extracted.
        ''' </summary>
        Private Function IsVideoClipSelected(oVideoClip As VideoClip) As Boolean
            Dim ret = True
            Select Case oVideoClip.Source
                Case "CoachSideline"
                    ret = cameraAngleThumbs.GetCameraAngle(CalmeTia.Models.CameraSourceId.Sideline).IsSelected
                Case "CoachEndzone"
                    ret = cameraAngleThumbs.GetCameraAngle(CalmeTia.Models.CameraSourceId.EndZone).IsSelected
                Case "CoachEndzone2"
                    ret = cameraAngleThumbs.GetCameraAngle(CalmeTia.Models.CameraSourceId.EndZone2).IsSelected
                Case "CoachScoreboard"
                    ret = cameraAngleThumbs.GetCameraAngle(CalmeTia.Models.CameraSourceId.Scoreboard).IsSelected
                Case "Network"
                    ret = cameraAngleThumbs.GetCameraAngle(CalmeTia.Models.CameraSourceId.Truck).IsSelected
                Case "All29"
                    ret = cameraAngleThumbs.GetCameraAngle(CalmeTia.Models.CameraSourceId.All29).IsSelected
                Case Else
                    ' default is TRUE

            End Select

            Return ret
        End Function

#End Region

#Region "ExportPlaylistData"


        ''' <summary>
        ''' Asks for a text file and writes one tab-separated header row and one row per selected
        ''' play. Cancelling or a dialog error leaves before any file is created.
        ''' </summary>
        Private Sub cMnuPlayExportData_Click(sender As Object, e As EventArgs) Handles cMnuPlayExportData.Click
            Dim strFileName As String = ""
            Dim oSFD As SaveFileDialog
            Try
                oSFD = Me.SaveFileDialog1
                oSFD.Title = "Save Playlist As"
                oSFD.Filter = "Text File (*.txt)|*.txt"
                ShowCursor()
                If oSFD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    strFileName = oSFD.FileName
                Else
                    Exit Sub
                End If
                oSFD = Nothing
            Catch ex As Exception
                RadMessageBox.Show("Error opening Save File" & " Dialog." & vbLf & vbLf & "Error Details:" & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            End Try

            Dim sw1 As StreamWriter = Nothing
            Try
                Me.Cursor = Cursors.WaitCursor

                ' Call the builtin function to create the streamwriter
                sw1 = New StreamWriter(strFileName)

                'write the headers
                sw1.Write("Season" & vbTab)
                sw1.Write("SeasonType" & vbTab)
                sw1.Write("Week" & vbTab)
                sw1.Write("GameKey" & vbTab)
                sw1.Write("PlayID" & vbTab)
                sw1.Write("Quarter" & vbTab)
                sw1.Write("Clock" & vbTab)
                sw1.Write("Poss" & vbTab)
                sw1.Write("Down" & vbTab)
                sw1.Write("YardsToGo" & vbTab)
                sw1.Write("Yardline" & vbTab)
                ' The header has 12 columns with no trailing tab. Each data row ends its
                ' description with a tab, so data rows carry one extra empty field.
                sw1.Write("Play Description")
                sw1.Write(vbNewLine)


                For Each rPlay As Play In ucPlayList.SelectedPlays
                    sw1.Write(rPlay.Season & vbTab)
                    sw1.Write(rPlay.SeasonType & vbTab)
                    sw1.Write(rPlay.Week & vbTab)
                    sw1.Write(rPlay.Gamekey & vbTab)
                    sw1.Write(rPlay.PlayId & vbTab)
                    sw1.Write(rPlay.Quarter & vbTab)
                    sw1.Write(rPlay.ClockTime & vbTab)
                    sw1.Write(rPlay.PossessionTeam & vbTab)
                    sw1.Write(rPlay.Down & vbTab)
                    sw1.Write(rPlay.YardsToGo & vbTab)
                    sw1.Write(rPlay.YardLine & vbTab)
                    ' Only line feeds are replaced, so a multi-line description stays on one row.
                    sw1.Write(Replace(rPlay.PlayDescription, vbLf, " ") & vbTab)
                    sw1.Write(vbNewLine)
                Next

                ' The writer is closed before the success message so the file is complete. The
                ' Finally block disposes it again, which also covers the error path.
                sw1.Close()
                sw1.Dispose()

                RadMessageBox.Show("Export complete.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)

            Catch ex As Exception
                RadMessageBox.Show("An error occurred when exporting data to a txt file." & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            Finally
                If sw1 IsNot Nothing Then
                    sw1.Dispose()
                End If
                Me.Cursor = Cursors.Arrow
            End Try
        End Sub

#End Region

    End Class
End Namespace
