' Extracts video clips from a playlist's items into separate files, and can then build a new
' playlist that points at those files. Each click handler fills the extraction dialog with the
' fields used to build file names. It reads back the user's output folder, field order and target
' playlist, then calls an extraction routine that fills arrExtractedFilenames and a ByRef error
' code. ExtractVideoClipsMediaItems walks the selected rows, finds each clip's source file under
' the enabled video base paths, names the output with GenerateOutputFilename and passes the clip's
' mark range to the splitter. When the dialog's new-playlist box is checked, the handler clones
' each source item into a new playlist with reset marks and a path taken from
' arrExtractedFilenames by position, so that list must hold one entry per processed item, in
' order.
Imports System.IO
Imports System.Data.SqlClient
Imports JalnoTra
Imports SCRPA
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    'Extraction to file

    Private Sub cMnuExtractPlaylistVideoNewPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuExtractPlaylistVideo.Click
        Dim retValueCode As eExtractReturnCodes
        Dim retErr As Global.CalroMex.ErrorCode
        Dim Index As Short
        Dim oSelectedPlaylist As JalnoTra.MediaPlayList

        Dim extractMediaForm As New frmExtractToNewPlaylist

        ' Value -1 is the playlist-name field that GenerateOutputFilename recognises. Columns from
        ' index 2 on are then offered with the column's Index as value, which
        ' GenerateOutputFilename reads as a SubItems index, so column and subitem positions must
        ' stay aligned.
        extractMediaForm.availableFields.Items.Add(New TextValuePair(-1, "Playlist Name"))

        'Add the column fields that is available for display
        For Index = 2 To lvwPlaylistItems.Columns.Count - 1
            Dim columnHeader As ColumnHeader
            columnHeader = lvwPlaylistItems.Columns(Index)
            extractMediaForm.availableFields.Items.Add(New TextValuePair(columnHeader.Index, columnHeader.Text))
        Next

        If lvwPlaylistItems.Items.Count > 0 Then
            ' The first row is handed over only when the list has rows; with an empty list the
            ' example stays unset.
            ' The dialog takes the example row as its own list item: the row's cells, copied in column order.
            extractMediaForm.olvwItemExample = New Telerik.WinControls.UI.ListViewDataItem(lvwPlaylistItems.Items(0).Text)
            For Each oSubItem As ListViewItem.ListViewSubItem In lvwPlaylistItems.Items(0).SubItems : extractMediaForm.olvwItemExample.SubItems.Add(oSubItem.Text) : Next
        End If

        ' The selected tree node's Tag is treated as the source MediaPlayList here and again
        ' below, so a playlist node must be selected before this handler runs.
        extractMediaForm.mSourcePlaylistName = trvPlaylists.SelectedNode.Tag.Name

        Try
            ShowCursor()
            ' Cancel disposes the dialog and leaves without extracting; an exception while showing
            ' it is swallowed and execution goes on to the extraction below.
            If extractMediaForm.ShowDialog(Me) = DialogResult.Cancel Then
                extractMediaForm.Dispose()
                Exit Sub
            End If

        Catch ex As Exception

        End Try
        'Finished getting all info from user.
        Dim arrSelectedFields As ArrayList
        Dim arrExtractedFilenames As ArrayList

        retErr = Global.CalroMex.ErrorCode.Success
        arrSelectedFields = New ArrayList
        arrExtractedFilenames = New ArrayList
        'Create filefolder pattern
        For Each pattenItem As TextValuePair In extractMediaForm.selectedFields.Items
            ' Only each chosen field's mValue is kept, in the dialog's order, which is the order
            ' the name parts are joined in.
            arrSelectedFields.Add(pattenItem.mValue)
        Next

        Try
            oSelectedPlaylist = trvPlaylists.SelectedNode.Tag

            ' These form-level counters are set before the extraction call, giving it the total
            ' item count and a 1-based current item.
            iTotalExtractedCount = GetMediaItemCount(oSelectedPlaylist)
            iCurrentExtractedItem = 1

            ' retErr was set to Success above and is passed ByRef, so after the call it holds the
            ' error the extraction reported; arrExtractedFilenames is filled by the call and read
            ' by position in the loop below.
            retValueCode = ExtractVideoClipsPlaylist(oSelectedPlaylist, extractMediaForm.mFullPath, arrSelectedFields, arrExtractedFilenames, retErr)

            ' Exit Sub inside the Try still runs the Finally block, which disposes the dialog and
            ' restores the cursor and progress label.
            If retValueCode <> eExtractReturnCodes.Success AndAlso retValueCode <> eExtractReturnCodes.Success_Some_Media_Files_Not_Found Then
                NFLMessageBox.Messagebox.Show("Error extracting video clips." & vbCrLf & vbCrLf & retErr.ToString(), gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' Without the new-playlist option the work ends once the files are written; only a
            ' full or partial success message is shown.
            If Not extractMediaForm.chkCreateNewPlaylist.Checked Then
                If retValueCode = eExtractReturnCodes.Success Then
                    NFLMessageBox.Messagebox.Show("Video Clip extraction was successfully completed.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf retValueCode = eExtractReturnCodes.Success_Some_Media_Files_Not_Found Then
                    NFLMessageBox.Messagebox.Show("Video Clip extraction completed however some video clips were unable to be extracted.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Exit Sub
            End If

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            Dim mNewPlaylist As New MediaPlayList
            Dim mName As String
            mNewPlaylist.Name = extractMediaForm.mTargetPlaylistName
            mNewPlaylist.Description = ""
            mNewPlaylist.InheritPermissions = True    'Default is to inherit
            ' The new playlist is attached under the target chosen in the dialog before any items
            ' are added to it.
            extractMediaForm.mMPLTarget.MediaItems.Add(mNewPlaylist)
            mName = "%sequence%_%playlist%_%name%_%videosource%" 'Your default name

            Dim sequence As Integer = 1

            Dim mdestPlaylist As MediaPlayList = mNewPlaylist
            Dim mFullPath As String = extractMediaForm.mRelPath

            panProgressLbl.Visible = True
            ' sequence counts media items at this level, not sub-playlists, and is handed to
            ' AddPlaylistToNewPlaylist along with the extracted-name list, so nested items draw on
            ' the same list as top-level ones.
            For Each oMediaToProcess As JalnoTra.MediaItem In oSelectedPlaylist.MediaItems
                ' Sub-playlists are recognised by their runtime type name; each is mirrored as an
                ' empty child playlist of the new one and filled by AddPlaylistToNewPlaylist with
                ' the relative path extended by the child's name.
                If oMediaToProcess.GetType().ToString() = "JalnoTra.MediaPlayList" Then
                    ' Add a sub-playlist replicating the current Playlist
                    Dim subPlaylist As New JalnoTra.MediaPlayList
                    subPlaylist.Name = oMediaToProcess.Name
                    subPlaylist.Description = ""    'Default is blank
                    subPlaylist.InheritPermissions = True    'Default is to inherit
                    mdestPlaylist.MediaItems.Add(subPlaylist)
                    AddPlaylistToNewPlaylist(oMediaToProcess, subPlaylist, System.IO.Path.Combine(mFullPath, subPlaylist.Name), arrExtractedFilenames, sequence)
                Else
                    'Add the current media to the playlist
                    panProgressLbl.Text = "Adding item #" & sequence & " to Playlist"
                    Application.DoEvents()
                    Dim DestMI As JalnoTra.MediaItem
                    ' The clone is assigned to a VideoClip variable, so a non-playlist item that
                    ' is not a video clip makes the conversion throw and the Catch below reports
                    ' the failure.
                    DestMI = oMediaToProcess.Clone()
                    Dim vc As JalnoTra.VideoClip
                    vc = DestMI
                    ' The extracted file holds only the clip range, so the marks are reset to 0
                    ' and -1 to play the whole file.
                    vc.MarkIn = 0
                    vc.MarkOut = -1
                    ' The extension is dropped to match the lookup in ExtractVideoClipsMediaItems,
                    ' which searches for the base name with any extension. Entry sequence-1 is the
                    ' name recorded for the item at this position; for example, the third media
                    ' item (sequence 3) takes entry 2.
                    vc.RelativePath = System.IO.Path.Combine(extractMediaForm.mRelPath, System.IO.Path.GetFileNameWithoutExtension(CType(arrExtractedFilenames.Item(sequence - 1), String)))
                    mNewPlaylist.MediaItems.Add(DestMI)

                    ' join all the user fields
                    Dim userAnnotation As JalnoTra.UserAnnotation
                    Dim newUserAnnotation As JalnoTra.UserAnnotation 'New user annotation to add
                    For Each userAnnotation In oMediaToProcess.UserAnnotations
                        ' Annotations are rebuilt with the clone's MediaItemID rather than reused,
                        ' so they attach to the new item.
                        newUserAnnotation = New JalnoTra.UserAnnotation(userAnnotation.ID, userAnnotation.AnnotationName, userAnnotation.Value, DestMI.MediaItemID)
                        DestMI.UserAnnotations.Add(newUserAnnotation)
                    Next
                    sequence += 1
                End If
            Next

            ' When the new playlist was placed inside the playlist being viewed, its items are
            ' reloaded, and an expanded node is collapsed and re-expanded so the tree shows the
            ' new child.
            If extractMediaForm.mMPLTarget.MediaItemID = oSelectedPlaylist.MediaItemID Then
                oSelectedPlaylist.MediaItems.Refresh()
                If trvPlaylists.SelectedNode.IsExpanded Then
                    trvPlaylists.SelectedNode.Collapse()
                    trvPlaylists.SelectedNode.Expand()
                End If
            End If

            extractMediaForm.Dispose()
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
            If retValueCode = eExtractReturnCodes.Success_Some_Media_Files_Not_Found Then
                NFLMessageBox.Messagebox.Show("Video Clip extraction completed however some video clips were unable to be extracted. Playlist '" & mNewPlaylist.GetPlaylistPath() & "' was created pointing to the extracted files.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                NFLMessageBox.Messagebox.Show("Video Clip extraction was successfully completed and playlist '" & mNewPlaylist.GetPlaylistPath() & "' was created pointing to the extracted files.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            NFLMessageBox.Messagebox.Show("Playlist video clip extraction failed." & vbCrLf & vbCrLf & ex.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
        Finally
            ' Runs on every exit from this Try, including the Exit Sub paths above, so the dialog
            ' is disposed and the wait cursor and progress label are cleared in each case.
            extractMediaForm.Dispose()
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
            panProgressLbl.Text = ""
            panProgressLbl.Visible = False
        End Try

    End Sub

    ''' <summary>
    ''' Builds an output name without extension by joining the chosen field values with underscores,
    ''' in the given field order. Field 0 adds count as three digits and -1 adds the playlist name.
    ''' Any other value adds that SubItems cell's text when the index exists and the text is not
    ''' empty; otherwise the field adds nothing. Example: fields {0, -1, 3}, count 5, playlist Game
    ''' and cell 3 'Q1: Run' give '005_Game_Q1: Run_', trimmed to '005_Game_Q1: Run', then
    ''' '005_Game_Q1_ Run'.
    ''' </summary>
    Private Function GenerateOutputFilename(ByRef arrFilenamePatternFields As ArrayList, ByVal playlist As MediaPlayList, ByVal olvwItem As ListViewItem, count As Integer) As String
        Try
            Dim newFilename As String
            newFilename = ""
            For Each fieldID As Integer In arrFilenamePatternFields
                If fieldID = 0 Then
                    newFilename &= count.ToString("000") & "_"
                ElseIf fieldID = -1 Then
                    newFilename &= playlist.Name & "_"
                ElseIf fieldID < olvwItem.SubItems.Count AndAlso (olvwItem.SubItems(fieldID).Text & "" <> "") Then
                    newFilename &= olvwItem.SubItems(fieldID).Text & "_"
                End If
            Next

            ' If no field added anything, the count alone is used, so the string is never empty
            ' when its trailing underscore is cut next; count 12 ends as '012'.
            If newFilename = "" Then
                newFilename = count.ToString("000") & "_"
            End If

            'Remove last underscore
            newFilename = newFilename.Substring(0, newFilename.Length - 1)

            ' Besides path and wildcard characters, comma and semicolon are also replaced.
            ' Underscore is not in the set, so one pass of the inner loop clears the string and
            ' the While ends.
            While newFilename.IndexOfAny(New Char() {"\", "/", ":", ",", ";", "*", "?", """", "<", ">", "|"}) <> -1 '-1 means there is no illegal characters, otherwise, it could be any number
                For Each c As Char In New Char() {"\", "/", ":", ",", ";", "*", "?", """", "<", ">", "|"}
                    'This would replace invalid characters for a file that would prevent any destination file from being written
                    newFilename = newFilename.Replace(c, "_")
                Next
            End While

            ' A second pass uses the platform's list of invalid file-name characters, catching
            ' control characters and anything else the fixed list above does not cover.
            While newFilename.IndexOfAny(Path.GetInvalidFileNameChars) <> -1 '-1 means there is no illegal characters, otherwise, it could be any number
                For Each c As Char In System.IO.Path.GetInvalidFileNameChars
                    'This would replace invalid characters for a file that would prevent any destination file from being written
                    newFilename = newFilename.Replace(c, "_")
                Next
            End While
            Return newFilename
        Catch ex As Exception
            ' Any failure yields an empty name, and callers then append only the extension.
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Exports each selected row to extractPath. A name is added to arrExtractedFilenames for each
    ''' row, Nothing where its media file was not found. Any split error makes the result Error_Extraction.
    ''' </summary>
    Private Function ExtractVideoClipsMediaItems(ByVal oMPL As JalnoTra.MediaPlayList, ByVal extractPath As String, ByRef arrFilenamePatternFields As ArrayList, ByRef arrExtractedFilenames As ArrayList, ByRef retErr As Global.CalroMex.ErrorCode) As eExtractReturnCodes
        Try
            Dim itemIndex As Integer
            Dim extractFileName As String
            Dim iCnt As Integer
            Dim iTotal As Integer
            Dim successCount As Integer
            Dim listFileName As String
            Dim vc As JalnoTra.VideoClip
            Dim extractReturnCode As eExtractReturnCodes
            Dim splitterValidSegments As Boolean
            Dim files() As String
            Dim mediaFilePath As String
            Dim mediaFound As String
            Dim listFilePath As String
            Dim newFilename As String
            Dim vp As VideoPath
            Dim lvItem As ListViewItem
            Dim splitErr As Global.CalroMex.ErrorCode

            itemIndex = 0
            iCnt = 1
            successCount = 0
            splitterValidSegments = False
            mediaFilePath = ""
            extractFileName = ""
            mediaFound = ""
            listFilePath = ""

            iTotal = lvwPlaylistItems.SelectedItems.Count
            extractReturnCode = eExtractReturnCodes.Success
            ' The splitter's media is cleared before the loop; the wait cursor and progress label
            ' set here are reset in Finally.
            Me.CalroMex.ClearMedia()
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            panProgressLbl.Visible = True
            Application.DoEvents()
            ' itemIndex is the row's 1-based position in the whole list, not among the selected
            ' rows, and becomes the number in the name, so extracting rows 2 and 5 gives 002 and
            ' 005, while the progress text counts iCnt over the selected total.
            For Each lvItem In Me.lvwPlaylistItems.SelectedItems
                Dim oMI As MediaItem
                oMI = lvItem.Tag
                'Find the next media in the playlist to split
                itemIndex = lvItem.Index + 1
                panProgressLbl.Text = "Extracting item # " & iCnt & " / " & iTotal
                Application.DoEvents()

                vc = CType(oMI, JalnoTra.VideoClip)

                mediaFound = ""
                ' Extract the videoClip found
                For Each vp In gArrVideoBasePath
                    ' Base paths are tried in gArrVideoBasePath order, skipping offline or
                    ' disabled ones; the first one whose folder yields a file from
                    ' returnMediaFilePath wins, and the GoTo leaves the loop.
                    If (vp.State = VideoPathState.Offline Or vp.State = VideoPathState.Disabled) Then
                        Continue For
                    End If
                    ' Prepare the media file to split
                    If vc.RelativePath <> "" Then
                        ' A clip with an empty RelativePath matches no base path and ends up in
                        ' the not-found branch below.
                        listFilePath = IO.Path.Combine(vp.Path, IO.Path.GetDirectoryName(vc.RelativePath))
                        If (Directory.Exists(listFilePath) = True) Then
                            ' The clip is matched by the base name of RelativePath with any
                            ' extension, so a clip stored as 'Games\Clip1' would find
                            ' 'Games\Clip1.mp4' in that folder under the base path.
                            files = Directory.GetFiles(listFilePath, IO.Path.GetFileNameWithoutExtension(vc.RelativePath) & ".*")
                            mediaFilePath = returnMediaFilePath(files)
                            If mediaFilePath <> "" Then
                                mediaFound = mediaFilePath
                                GoTo jump
                            End If
                        End If
                    End If
                Next
jump:

                ' The name is recorded whether or not the file is written, so a clip whose output
                ' file already exists is not split again, and the new playlist points at the
                ' existing file.
                If mediaFound <> "" Then
                    ' export the file if it does not exist...
                    newFilename = GenerateOutputFilename(arrFilenamePatternFields, oMPL, lvItem, itemIndex) & System.IO.Path.GetExtension(mediaFound)
                    listFileName = newFilename
                    extractFileName = System.IO.Path.Combine(extractPath, listFileName)
                    arrExtractedFilenames.Add(listFileName)
                    If File.Exists(extractFileName) = False Then
                        ' we can process it...
                        splitterValidSegments = Me.CalroMex.SplitMedia(mediaFound, vc.MarkIn, vc.MarkOut, (System.IO.Path.Combine(extractPath, GenerateOutputFilename(arrFilenamePatternFields, oMPL, lvItem, itemIndex)) & System.IO.Path.GetExtension(mediaFound)), Global.CalroMex.SplitMediaMode.SplitMediaMode_Transfer, Nothing, Nothing, splitErr)

                        ' SplitMedia gets the clip's MarkIn and MarkOut and the same output path
                        ' as extractFileName. A failure stores its code in retErr, and the loop
                        ' goes on with the next row, so later rows can still be written.
                        If splitterValidSegments = False Then
                            retErr = splitErr
                        End If
                    End If
                Else
                    ' no file for this row; Nothing keeps the later names in step with the rows
                    arrExtractedFilenames.Add(Nothing)
                    ' A missing file lowers the result to partial success but does not stop the
                    ' loop.
                    extractReturnCode = eExtractReturnCodes.Success_Some_Media_Files_Not_Found
                End If

                iCnt += 1
            Next

            ' A split failure outranks missing files; because retErr is ByRef, a non-Success value
            ' passed in by the caller also gives Error_Extraction.
            If retErr <> Global.CalroMex.ErrorCode.Success Then
                Return eExtractReturnCodes.Error_Extraction
            End If
            Return extractReturnCode

        Catch ex As Exception
            ' Any exception, including a row whose Tag is not a VideoClip, ends the whole run as
            ' Error_Extraction; names added so far stay in arrExtractedFilenames.
            Return eExtractReturnCodes.Error_Extraction
        Finally
            panProgressLbl.Text = ""
            panProgressLbl.Visible = False
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try

    End Function

    ''' <summary>
    ''' Same flow as the playlist handler above, but only the rows selected in the item list are
    ''' extracted, via ExtractVideoClipsMediaItems, and the new playlist is flat, with no
    ''' sub-playlists.
    ''' </summary>
    Private Sub cMnuExtractVideoClipsNewPlaylistMediaItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuExtractVideoClipsMediaItem.Click
        Dim retValueCode As eExtractReturnCodes
        Dim retErr As Global.CalroMex.ErrorCode
        Dim Index As Short
        Dim oSelectedPlaylist As JalnoTra.MediaPlayList
        Dim extractMediaForm As New frmExtractToNewPlaylist

        extractMediaForm.availableFields.Items.Add(New TextValuePair(-1, "Playlist Name"))

        'Add the column fields that is available for display
        For Index = 2 To lvwPlaylistItems.Columns.Count - 1
            Dim columnHeader As ColumnHeader
            columnHeader = lvwPlaylistItems.Columns(Index)
            extractMediaForm.availableFields.Items.Add(New TextValuePair(columnHeader.Index, columnHeader.Text))
        Next

        If lvwPlaylistItems.Items.Count > 0 Then
            ' The dialog takes the example row as its own list item: the row's cells, copied in column order.
            extractMediaForm.olvwItemExample = New Telerik.WinControls.UI.ListViewDataItem(lvwPlaylistItems.Items(0).Text)
            For Each oSubItem As ListViewItem.ListViewSubItem In lvwPlaylistItems.Items(0).SubItems : extractMediaForm.olvwItemExample.SubItems.Add(oSubItem.Text) : Next
        End If

        extractMediaForm.mSourcePlaylistName = trvPlaylists.SelectedNode.Tag.Name

        Try
            ShowCursor()
            If extractMediaForm.ShowDialog(Me) = DialogResult.Cancel Then
                extractMediaForm.Dispose()
                Exit Sub
            End If

        Catch ex As Exception

        End Try
        'Finished getting all info from user.
        Dim arrSelectedFields As ArrayList
        Dim arrExtractedFilenames As ArrayList

        retErr = Global.CalroMex.ErrorCode.Success
        arrSelectedFields = New ArrayList
        arrExtractedFilenames = New ArrayList
        'Create filefolder pattern
        For Each pattenItem As TextValuePair In extractMediaForm.selectedFields.Items
            arrSelectedFields.Add(pattenItem.mValue)
        Next

        Try
            oSelectedPlaylist = trvPlaylists.SelectedNode.Tag

            ' The dialog's full path is the output folder; arrExtractedFilenames comes back with
            ' one entry per selected row, Nothing where the source file was missing.
            retValueCode = ExtractVideoClipsMediaItems(oSelectedPlaylist, extractMediaForm.mFullPath, arrSelectedFields, arrExtractedFilenames, retErr)

            If retValueCode <> eExtractReturnCodes.Success AndAlso retValueCode <> eExtractReturnCodes.Success_Some_Media_Files_Not_Found Then
                NFLMessageBox.Messagebox.Show("Error extracting video clips." & vbCrLf & vbCrLf & retErr.ToString(), gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If Not extractMediaForm.chkCreateNewPlaylist.Checked Then
                If retValueCode = eExtractReturnCodes.Success Then
                    NFLMessageBox.Messagebox.Show("Video Clip extraction was successfully completed.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf retValueCode = eExtractReturnCodes.Success_Some_Media_Files_Not_Found Then
                    NFLMessageBox.Messagebox.Show("Video Clip extraction completed however some video clips were unable to be extracted.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                Exit Sub
            End If

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            panProgressLbl.Visible = True

            Dim mNewPlaylist As New MediaPlayList
            Dim mName As String
            Dim DestMI As JalnoTra.MediaItem
            Dim DestVC As JalnoTra.VideoClip
            Dim mNewMediaItem As JalnoTra.MediaItem
            Dim userAnnotation As JalnoTra.UserAnnotation
            Dim newUserAnnotation As JalnoTra.UserAnnotation 'New user annotation to add

            'Add the entire playlist structure to the playlist
            mNewPlaylist.Name = extractMediaForm.mTargetPlaylistName
            mNewPlaylist.Description = ""    'Default is blank
            mNewPlaylist.InheritPermissions = True    'Default is to inherit

            extractMediaForm.mMPLTarget.MediaItems.Add(mNewPlaylist)



            Dim sequence As Integer = 1
            mName = "%sequence%_%playlist%_%name%_%videosource%" 'Your default name
            ' All rows are walked and unselected ones skipped, so sequence counts selected rows
            ' only. Entry sequence-1 belongs to this row as long as SelectedItems lists rows in
            ' the same order as Items, the order in which the extraction loop recorded them.
            For Each lvItem As ListViewItem In lvwPlaylistItems.Items
                If Not lvItem.Selected Then
                    Continue For
                End If
                panProgressLbl.Text = "Adding play #" & sequence & " to Playlist"
                Application.DoEvents()
                ' A row whose file was not found still advances sequence, keeping later rows
                ' matched to their names, but gets no item in the new playlist.
                If arrExtractedFilenames.Item(sequence - 1) Is Nothing Then
                    sequence += 1
                    Continue For
                End If
                DestMI = CType(lvItem.Tag, JalnoTra.MediaItem)
                ' The item from the row's Tag is cloned, and the whole-file marks and extracted
                ' name below are set on the clone, not on the row's own item.
                mNewMediaItem = DestMI.Clone()

                DestVC = mNewMediaItem
                DestVC.MarkIn = 0
                DestVC.MarkOut = -1
                DestVC.RelativePath = System.IO.Path.Combine(extractMediaForm.mRelPath, System.IO.Path.GetFileNameWithoutExtension(CType(arrExtractedFilenames.Item(sequence - 1), String)))
                mNewPlaylist.MediaItems.Add(mNewMediaItem)

                ' join all the user fields
                For Each userAnnotation In DestMI.UserAnnotations
                    ' Annotations are read from the source item and rebuilt with the clone's
                    ' MediaItemID.
                    newUserAnnotation = New JalnoTra.UserAnnotation(userAnnotation.ID, userAnnotation.AnnotationName, userAnnotation.Value, mNewMediaItem.MediaItemID)
                    mNewMediaItem.UserAnnotations.Add(newUserAnnotation)
                Next
                sequence += 1
            Next

            ' The viewed playlist is refreshed only when the new playlist was added inside it.
            If extractMediaForm.mMPLTarget.MediaItemID = oSelectedPlaylist.MediaItemID Then
                oSelectedPlaylist.MediaItems.Refresh()
                If trvPlaylists.SelectedNode.IsExpanded Then
                    trvPlaylists.SelectedNode.Collapse()
                    trvPlaylists.SelectedNode.Expand()
                End If
            End If

            extractMediaForm.Dispose()
            Me.Cursor = System.Windows.Forms.Cursors.Arrow

            If retValueCode = eExtractReturnCodes.Success_Some_Media_Files_Not_Found Then
                NFLMessageBox.Messagebox.Show("Video Clip extraction completed however some video clips were unable to be extracted. Playlist '" & mNewPlaylist.GetPlaylistPath() & "' was created pointing to the extracted files.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                NFLMessageBox.Messagebox.Show("Video Clip extraction was successfully completed and playlist '" & mNewPlaylist.GetPlaylistPath() & "' was created pointing to the extracted files.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            NFLMessageBox.Messagebox.Show("Video clip extraction failed." & vbCrLf & vbCrLf & ex.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
        Finally
            ' As in the playlist handler, this runs after every exit from the Try, including the
            ' early Exit Sub paths.
            extractMediaForm.Dispose()
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
            panProgressLbl.Text = ""
            panProgressLbl.Visible = False
        End Try

    End Sub


End Class
