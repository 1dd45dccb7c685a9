' Extracts video clips to disk and builds an offline playlist that points at the extracted files.
' ExtractVideoClipsAdHoc walks the plays selected in lvwPlays, finds each clip's media under the
' online base paths and cuts the marked span into extractPath with CalroMex.SplitMedia.
' cMnuTakeOfflinePlaylist_Click extracts the selected playlist through ExtractVideoClipsPlaylist
' and then rebuilds it under the user's "My Clipboard" playlist, recursing through
' AddPlaylistToNewPlaylist. It exports that rebuilt copy to a .visionplaylist XML file and then
' removes it. Both paths share panProgressLbl and the form cursor, and reset them in their Finally
' blocks.
Imports System.IO

Imports JalnoTra
Imports System.Windows
Imports System.Windows.Threading

Imports System.Management
Imports PivotStats
Imports SYRITRAEncryption
Imports Microsoft.Office.Interop
Imports SYRITRAMessageBox
Imports SYRITRADownloadFileAsync
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Variables"
    'Extract Video Clips Progress Bar

#End Region

#Region "Other"

    'Extract Video Clips Ad-Hoc
    Private Sub ExtractVideoClipsAdHoc(ByVal extractPath As String, Optional ByVal showSuccess As Boolean = True)

        'Variables
        Dim rtnCode As CalroMex.ErrorCode
        ' strPath keeps the current clip's relative path, so it can supply the output extension
        ' when no media file is found for the clip.
        Dim strPath As String = ""
        Dim strFilePath As String = ""
        Dim strVideoClipFilename As String = ""
        Dim strVideoClipRendererFilePath As String = ""
        Dim strVideoClipExtractionFilePath As String = ""
        Dim strMediaFilePath As String = ""
        Dim arrExtractedFilenames As New ArrayList
        Dim eRtn As eExtractReturnCodes = eExtractReturnCodes.Success
        ' i is one running sequence across every play and clip that passes the source filter,
        ' whether found or missing. For example, two plays with two selected clips each produce
        ' prefixes 1 through 4.
        Dim i As Integer = 1
        Try
            ' Before extraction starts, the loaded media is unloaded and the overlay text is
            ' cleared in both the player and the labels.
            CalroMex.ClearMedia()
            CalroMex.TopText = ""
            CalroMex.BottomText = ""
            lblTopText.Text = ""
            lblBottomText.Text = ""

            Me.Cursor = Cursors.WaitCursor
            panProgressLbl.Visible = True

            'Loop thru selected playlist items
            For Each lItem As ListViewItem In lvwPlays.SelectedItems

                'Get the selected play from the tag
                Dim oPlay As Play = CType(lItem.Tag, Play)

                'Loop thru each video source for the play
                For Each oVideoClip As VideoClip In oPlay.VideoClips

                    'Check if we actually have a video clip to extract
                    If oVideoClip.RelativePath = "" Or IsVideoClipSelected(oVideoClip) = False Then Continue For

                    ' This is reset for every clip so a file found for the previous clip cannot
                    ' carry over. If it is still empty after the base-path loop, the clip was not
                    ' found anywhere.
                    strVideoClipRendererFilePath = ""
                    strPath = oVideoClip.RelativePath

                    'Loop thru video base paths to find the video clip
                    For Each oVIdeoPath As [Global].VideoPath In [Global].gArrVideoBasePath
                        ' Offline and disabled base paths are skipped. The others are searched in
                        ' list order, and the first one that yields a file wins.
                        If oVIdeoPath.State = [Global].VideoPathState.Offline Or oVIdeoPath.State = [Global].VideoPathState.Disabled Then Continue For

                        'Check for the video clip
                        If oVideoClip.RelativePath <> "" Then

                            'Video clip "full" paths
                            strPath = oVideoClip.RelativePath
                            ' The directory is the base path plus the directory part of the
                            ' relative path. The file itself is matched below by its base name
                            ' with any extension.
                            strFilePath = System.IO.Path.Combine(oVIdeoPath.Path, System.IO.Path.GetDirectoryName(oVideoClip.RelativePath))

                            'Make sure we can even find the video file before attempting to extract
                            If System.IO.Directory.Exists(strFilePath) Then

                                'Determine if we can locate the renderer or extracted clip
                                Dim VideoClipFiles() As String = System.IO.Directory.GetFiles(strFilePath, System.IO.Path.GetFileNameWithoutExtension(oVideoClip.RelativePath) & ".*")
                                ' An empty result means this base path has no usable candidate, so
                                ' the search moves on to the next base path.
                                strMediaFilePath = returnMediaFilePath(VideoClipFiles)

                                If strMediaFilePath <> "" Then
                                    'Renderer exists, extract the video clip
                                    strVideoClipRendererFilePath = strMediaFilePath
                                    Exit For
                                End If
                            End If
                        End If
                    Next

                    If strVideoClipRendererFilePath <> "" Then

                        'Construct the Video Clip Filname
                        If oPlay.League <> "" And oPlay.Gamekey <> -1 And oPlay.Gamekey <> 0 And oPlay.PlayId <> -1 And oPlay.PlayId <> 0 Then
                            ' This naming is used only when the play has a league and its Gamekey
                            ' and PlayId are neither 0 nor -1. For example, i=3, Gamekey 1200,
                            ' PlayId 45, Source "CoachEndzone" and a found ".mp4" give
                            ' "3_1200_45_Endzone.mp4".
                            strVideoClipFilename = i & "_" & oPlay.Gamekey & "_" & oPlay.PlayId & "_" & Replace(oVideoClip.Source, "Coach", "") & System.IO.Path.GetExtension(strVideoClipRendererFilePath)
                        Else
                            ' Plays without usable identifiers fall back to the sequence number
                            ' plus the clip's Name, keeping the found file's extension.
                            strVideoClipFilename = i & "_" & oVideoClip.Name & System.IO.Path.GetExtension(strVideoClipRendererFilePath)
                        End If

                        'Construct the Video Clip Extraction Path
                        strVideoClipExtractionFilePath = System.IO.Path.Combine(extractPath, strVideoClipFilename)

                        'Add to Arraylist for renaming later
                        arrExtractedFilenames.Add(strVideoClipFilename)


                        'Extract the Video Clip
                        If Not System.IO.File.Exists(strVideoClipExtractionFilePath) Then
                            ' An existing file at the target path is left untouched and not
                            ' re-split, so a rerun into the same folder reuses earlier output.
                            Dim RetVal As Boolean
                            Dim splitRtnCode As CalroMex.ErrorCode
                            ' The marked span is cut from the located file, converted from the
                            ' renderer format to a normal media file, and written under
                            ' extractPath.
                            RetVal = CalroMex.SplitMedia(strVideoClipRendererFilePath, CInt(oVideoClip.MarkIn), CInt(oVideoClip.MarkOut), System.IO.Path.Combine(extractPath, strVideoClipFilename), Global.CalroMex.SplitMediaMode.SplitRendererToNormal, Nothing, Nothing, splitRtnCode)

                            ' A split failure only records its code and the loop continues. Each
                            ' later failure overwrites the code, so the message shows the last
                            ' error only.
                            If RetVal = False Then
                                rtnCode = splitRtnCode
                            End If

                        End If

                    Else

                        'we have to split the media file

                        'Construct the Video File Clip Filename
                        If oPlay.League <> "" And oPlay.Gamekey <> -1 And oPlay.Gamekey <> 0 And oPlay.PlayId <> -1 And oPlay.PlayId <> 0 Then
                            ' No file was located, so the extension comes from the clip's relative
                            ' path instead of a found file.
                            strVideoClipFilename = i & "_" & oPlay.Gamekey & "_" & oPlay.PlayId & "_" & Replace(oVideoClip.Source, "Coach", "") & System.IO.Path.GetExtension(strPath)
                        Else
                            strVideoClipFilename = i & "_" & oVideoClip.Name & System.IO.Path.GetExtension(strPath)
                        End If

                        'Construct the Video Clip Extraction Path
                        strVideoClipExtractionFilePath = System.IO.Path.Combine(extractPath, strVideoClipFilename)

                        'Add to Arraylist for renaming later
                        arrExtractedFilenames.Add(strVideoClipFilename)

                        'The media file was not found, so it can't be extracted.
                        eRtn = eExtractReturnCodes.Success_Some_Media_Files_Not_Found
                    End If

                    ' The counter advances for missing clips too, so sequence numbers match the
                    ' selection order.
                    i += 1
                Next
            Next

            'Error during video clip extraction
            If rtnCode <> Global.CalroMex.ErrorCode.Undefined Then
                ' A recorded split error takes precedence over both the missing-media notice and
                ' the success message. Exit Sub still runs the Finally block.
                SYRITRAMessageBox.Messagebox.Show("Video Clip extraction encountered an error." & vbNewLine & vbNewLine & rtnCode.ToString(), [Global].gAppName, Messagebox.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.OKOnly, Nothing)
                Exit Sub
            End If

            If eRtn = eExtractReturnCodes.Success_Some_Media_Files_Not_Found Then
                ' Missing media is reported as a partial success rather than an error.
                SYRITRAMessageBox.Messagebox.Show("Video Clip extraction completed however some video clips were unable to be extracted.", [Global].gAppName, Messagebox.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, "", Messagebox.MsgBoxStyle.OKOnly, Nothing)
                Exit Sub
            End If

            ' showSuccess suppresses only this final message; the error and partial-success
            ' messages are always shown.
            If showSuccess = True Then
                SYRITRAMessageBox.Messagebox.Show("Video Clip extraction was successfully completed.", [Global].gAppName, Messagebox.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, "", Messagebox.MsgBoxStyle.OKOnly, Nothing)
            End If
        Catch ex As Exception
            ' An exception stops the loop, so any remaining clips are not processed.
            SYRITRAMessageBox.Messagebox.Show("Video Clip extraction encountered an error." & vbNewLine & vbNewLine & ex.Message, [Global].gAppName, Messagebox.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, ex)

        Finally
            ' This runs on every exit, including the early Exit Sub calls, and restores the
            ' progress label and the cursor.
            panProgressLbl.Text = ""
            panProgressLbl.Visible = False
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Maps the three Coach sources and "Network" to their camera checkboxes. Any other source,
    ''' including an empty one, returns True and is always extracted. For example, "CoachSideline"
    ''' with chkSideline unchecked returns False and the clip is skipped.
    ''' </summary>
    Private Function IsVideoClipSelected(ByVal oVideoClip As VideoClip) As Boolean
        Dim bRtn As Boolean = True
        Dim strVideoClipSource As String = oVideoClip.Source
        Select Case strVideoClipSource
            Case "CoachSideline"
                bRtn = chkSideline.Checked
            Case "CoachEndzone"
                bRtn = chkEndzone.Checked
            Case "CoachScoreboard"
                bRtn = chkScoreboard.Checked
            Case "Network"
                bRtn = chkNetwork.Checked
        End Select
        Return bRtn
    End Function

#End Region

#Region "Offline Playlist"

    ''' <summary>
    ''' Copies one nested playlist depth-first into oNewMPL. i is passed ByRef and shared with the
    ''' caller, so numbering continues across nesting levels. Each clip is paired with the filename
    ''' at position i-1, so this traversal order is what links clips to the files on disk.
    ''' </summary>
    Private Sub AddPlaylistToNewPlaylist(ByVal oMPL As MediaPlayList, ByRef oNewMPL As MediaPlayList, ByVal sRelPath As String, ByRef arrExtractedFilenames As ArrayList, ByRef i As Integer)
        For Each oMI As MediaItem In oMPL.MediaItems
            ' Nested playlists are detected by their exact runtime type name. Every other item is
            ' treated as a video clip by the cast below.
            If oMI.GetType().ToString() = "JalnoTra.MediaPlayList" Then
                Dim oNewPlaylist As New MediaPlayList
                Dim strPlaylistName As String = oMI.Name
                ' Each invalid character is replaced with "-" so the name can serve as a folder
                ' segment in the relative path passed down.
                If strPlaylistName.IndexOfAny(invalidChars) <> -1 Then
                    For Each c As Char In invalidChars
                        strPlaylistName = strPlaylistName.Replace(c, "-")
                    Next
                End If
                oNewPlaylist.Name = strPlaylistName
                oNewPlaylist.Description = ""
                oNewPlaylist.InheritPermissions = True
                oNewMPL.MediaItems.Add(oNewPlaylist)
                ' The sanitized name is appended to sRelPath, so clips inside this playlist
                ' resolve under a matching subfolder.
                AddPlaylistToNewPlaylist(CType(oMI, JalnoTra.MediaPlayList), oNewPlaylist, IO.Path.Combine(sRelPath, oNewPlaylist.Name), arrExtractedFilenames, i)
            Else
                panProgressLbl.Text = "Adding item #" & i & " to Playlist"
                ' DoEvents lets the progress label repaint during the loop, and it also processes
                ' any other pending window messages.
                System.Windows.Forms.Application.DoEvents()
                Dim oNewMediaItem As MediaItem = oMI.Clone
                Dim oNewVideoClip As JalnoTra.VideoClip = CType(oNewMediaItem, JalnoTra.VideoClip)
                ' The clone's marks are reset because the extracted file already contains only the
                ' clip's span.
                oNewVideoClip.MarkIn = 0
                oNewVideoClip.MarkOut = -1
                ' The new path is sRelPath plus the extracted filename without its extension. For
                ' example, i=3, entry "3_1200_45_Endzone.mp4" and sRelPath "Game (17)\Drives" give
                ' "Game (17)\Drives\3_1200_45_Endzone". If there are more clips than filenames,
                ' Item throws.
                oNewVideoClip.RelativePath = IO.Path.Combine(sRelPath, IO.Path.GetFileNameWithoutExtension(CStr(arrExtractedFilenames.Item(i - 1))))
                oNewMPL.MediaItems.Add(oNewMediaItem)
                For Each oExistingAnnotation As JalnoTra.UserAnnotation In oMI.UserAnnotations
                    ' Each annotation is recreated with the same ID, name and value but is owned
                    ' by the clone's MediaItemID.
                    Dim oNewUA As New JalnoTra.UserAnnotation(oExistingAnnotation.ID, oExistingAnnotation.AnnotationName, oExistingAnnotation.Value, oNewMediaItem.MediaItemID)
                    oNewMediaItem.UserAnnotations.Add(oNewUA)
                Next
                ' The counter advances only for clips, never for nested playlists.
                i += 1
            End If
        Next
    End Sub
#End Region

#Region "Menus"

    ''' <summary>
    ''' Asks for a target folder, extracts the selected playlist's clips, builds a matching playlist
    ''' under the clipboard, exports it to XML and then removes the temporary copy.
    ''' </summary>
    Private Sub cMnuTakeOfflinePlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuTakeOfflinePlaylist.Click
        Dim aRenamedVideos As New ArrayList
        Dim arrExtractedFilenames As New ArrayList
        Dim rtnCode As CalroMex.ErrorCode = Global.CalroMex.ErrorCode.Undefined
        Dim oOfflinePlaylistForm As New frmOfflinePlaylist
        Dim oOfflinePlaylist As MediaPlayList = Nothing
        Try

            Try
                ShowCursor()
                ' Cancel returns before anything is created, and the Finally block still disposes
                ' the dialog.
                If oOfflinePlaylistForm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Catch ex As Exception
            End Try

            Dim strExtractDirectory As String = oOfflinePlaylistForm.txtPath.Text
            aRenamedVideos.Add(0) 'Sequence
            aRenamedVideos.Add(3) 'Playlist
            aRenamedVideos.Add(2) 'Name
            ' The selected tree node's Tag must be a MediaPlayList. With no node selected, this
            ' throws and the outer handler reports the failure.
            Dim oExtractPlaylist As MediaPlayList = CType(trvPlaylists.SelectedNode.Tag, MediaPlayList)
            ' The progress counters are primed before extraction starts.
            iTotalExtractedCount = GetMediaItemCount(oExtractPlaylist)
            iCurrentExtractedItem = 1


            Dim strVisionFilename As String = RemoveInvalidFileNameChars(oExtractPlaylist.Name)
            ' Clips go into a folder named after the sanitized playlist name and its MediaItemID.
            ' For example, "Week 3" with ID 512 gives "<dir>\Week 3 (512)", and the same string is
            ' rebuilt below as the root of each RelativePath.
            Dim eRtnCode As eExtractReturnCodes = ExtractVideoClipsPlaylist(oExtractPlaylist, System.IO.Path.Combine(strExtractDirectory, strVisionFilename & " (" & oExtractPlaylist.MediaItemID & ")"), aRenamedVideos, arrExtractedFilenames, rtnCode)
            ' A partial success still goes on to build the playlist; any other result stops with
            ' the recorded code.
            If eRtnCode <> eExtractReturnCodes.Success AndAlso eRtnCode <> eExtractReturnCodes.Success_Some_Media_Files_Not_Found Then
                SYRITRAMessageBox.Messagebox.Show("Error extracting video clips." + vbNewLine + vbNewLine + rtnCode.ToString(), [Global].gAppName, Messagebox.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.OKOnly, Nothing)
                Exit Sub
            End If

            'Get the Current User's Clipboard
            'Loop thru this user's MediaItems for the Clipboard
            Dim oClipboard As MediaPlayList = Nothing
            ' The current user's root is searched for the system playlist named "My Clipboard".
            ' oClipboard is only relied on when bClipboardExists is True.
            Dim MPL As Object = gMPLManager.GetMediaPlaylist(gMPLManager.CurrentUser.RootMediaItemID)
            Dim bClipboardExists As Boolean = False
            For Each oClipboard In MPL.MediaItems
                If oClipboard.Name = "My Clipboard" And oClipboard.IsSystemPlaylist = True Then
                    bClipboardExists = True
                    Exit For
                End If
            Next

            ' Invalid characters are sanitized the same way as in AddPlaylistToNewPlaylist, so the
            ' copy's name matches the folder naming.
            Dim strPlaylistName As String = oExtractPlaylist.Name
            If strPlaylistName.IndexOfAny(invalidChars) <> -1 Then
                For Each c As Char In invalidChars
                    strPlaylistName = strPlaylistName.Replace(c, "-")
                Next
            End If


            If bClipboardExists = True Then
                ' The offline copy is created only under an existing clipboard; otherwise
                ' oOfflinePlaylist stays Nothing.
                oOfflinePlaylist = New JalnoTra.MediaPlayList
                oOfflinePlaylist.InheritPermissions = True
                oOfflinePlaylist.Name = strPlaylistName
                oOfflinePlaylist.Description = oExtractPlaylist.Description
                oClipboard.MediaItems.Add(oOfflinePlaylist)
            End If


            Me.Cursor = Cursors.WaitCursor
            Dim offlinePlaylist As MediaPlayList = oOfflinePlaylist
            Dim path As String = "%sequence%_%playlist%_%name%_%videosource%"
            ' seq starts at 1 and is passed ByRef into AddPlaylistToNewPlaylist, so top-level and
            ' nested clips share one index into arrExtractedFilenames.
            Dim seq As Integer = 1
            ' curPlaylist and offlinePlaylist both refer to the same copy as oOfflinePlaylist.
            Dim curPlaylist As MediaPlayList = offlinePlaylist
            Dim curPathFilename As String = strVisionFilename & " (" & oExtractPlaylist.MediaItemID & ")"
            panProgressLbl.Visible = True
            ' This top-level loop repeats the AddPlaylistToNewPlaylist logic, rooted at the
            ' extraction folder name instead of a nested path.
            For ix = 0 To oExtractPlaylist.MediaItems.Count - 1
                Dim oMI As MediaItem = oExtractPlaylist.MediaItems().Item(ix)
                If oMI.GetType().ToString() = "JalnoTra.MediaPlayList" Then
                    Dim oNewPlaylist As New MediaPlayList
                    Dim sPlaylistName As String = oMI.Name
                    If sPlaylistName.IndexOfAny(invalidChars) <> -1 Then
                        For Each c As Char In invalidChars
                            sPlaylistName = sPlaylistName.Replace(c, "-")
                        Next
                    End If
                    oNewPlaylist.Name = sPlaylistName
                    oNewPlaylist.Description = ""
                    oNewPlaylist.InheritPermissions = True
                    curPlaylist.MediaItems.Add(oNewPlaylist)
                    AddPlaylistToNewPlaylist(CType(oMI, JalnoTra.MediaPlayList), oNewPlaylist, IO.Path.Combine(curPathFilename, oNewPlaylist.Name), arrExtractedFilenames, seq)
                Else

                    panProgressLbl.Text = "Adding item #" & seq & " to Offline Playlist"
                    System.Windows.Forms.Application.DoEvents()
                    Dim oNewMediaItem As MediaItem = oMI.Clone
                    Dim oNewVideoClip As JalnoTra.VideoClip = CType(oNewMediaItem, JalnoTra.VideoClip)
                    oNewVideoClip.MarkIn = 0
                    oNewVideoClip.MarkOut = -1
                    ' The clip at position seq is pointed at filename entry seq-1, relative to the
                    ' extract directory.
                    oNewVideoClip.RelativePath = IO.Path.Combine(curPathFilename, IO.Path.GetFileNameWithoutExtension(CStr(arrExtractedFilenames.Item(seq - 1))))
                    offlinePlaylist.MediaItems.Add(oNewMediaItem)
                    For Each oExistingAnnotation As JalnoTra.UserAnnotation In oMI.UserAnnotations
                        Dim oNewUA As New JalnoTra.UserAnnotation(oExistingAnnotation.ID, oExistingAnnotation.AnnotationName, oExistingAnnotation.Value, oNewMediaItem.MediaItemID)
                        oNewMediaItem.UserAnnotations.Add(oNewUA)
                    Next
                    seq += 1
                End If
            Next
            ' The XML is written beside the clip folder, as "<dir>\<name>.visionplaylist".
            oOfflinePlaylist.ExportToXML(IO.Path.Combine(strExtractDirectory, strVisionFilename) & ".visionplaylist")
            Dim sPlaylistNameDelete As String = oOfflinePlaylist.Name
            ' Once exported, the temporary copy is removed from its parent, which is the
            ' clipboard.
            oOfflinePlaylist.ParentObject.MediaItems.Remove(oOfflinePlaylist, True)


            Me.Cursor = Cursors.Arrow
            SYRITRAMessageBox.Messagebox.Show("Offline playlist process completed successfully." & vbNewLine & vbNewLine & "Open file '" & (IO.Path.Combine(strExtractDirectory, strVisionFilename) & ".visionplaylist").ToString() & "' in SYRITRA Vision to load the offline playlist.", [Global].gAppName, Messagebox.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, "", Messagebox.MsgBoxStyle.OKOnly, Nothing)
            Exit Sub

        Catch ex As Exception
            ' Cleanup runs in its own Try, so a cleanup failure cannot hide the original error
            ' message.
            Try
                'remove offline playlists (media items and physical files) from clipboard
                If oOfflinePlaylist IsNot Nothing Then
                    Dim strPlaylistNameErrorDelete As String = oOfflinePlaylist.Name
                    oOfflinePlaylist.ParentObject.MediaItems.Remove(oOfflinePlaylist, True)
                End If
            Catch cleanup_ex As Exception
            End Try
            SYRITRAMessageBox.Messagebox.Show("Offline playlist process failed." & vbNewLine & vbNewLine & ex.Message, [Global].gAppName, Messagebox.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, ex)
            Exit Sub
        Finally
            ' On every exit path, the dialog is disposed and the cursor and progress label are
            ' reset.
            oOfflinePlaylistForm.Dispose()
            Me.Cursor = Cursors.Arrow
            panProgressLbl.Text = ""
            panProgressLbl.Visible = False
        End Try

    End Sub
#End Region

End Class
