' Handles the playlist screen's actions: cloud downloads, extracting a playlist's clips to disk,
' building a playlist that points at the extracted files, and restoring, emptying and sorting
' playlists. Almost every action works on the playlist tagged on trvPlayLists.SelectedNode.
' Extraction walks nested playlists depth-first, creates one subfolder per nested playlist and
' appends one output name per clip to a shared list. AddPlaylistToNewPlaylist later reads that
' list by a running one-based index, so both must walk the same tree in the same order. Both cloud
' download buttons first recount the download manager's queue and then hand the items to a
' download routine.
Option Explicit On
Imports Telerik.WinControls.UI
Imports CalmeTia.VisionDBTableAdapters
Imports Telerik.WinControls
Imports System.IO
Imports System.ServiceModel
Imports System.ComponentModel
Imports CalmeTia.Models
Imports JalnoTra


Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements ISubscriber


#Region "Playlist Event Handlers"

    ''' <summary>
    ''' Both buttons stay disabled while this runs. Finally always re-enables the playlist button,
    ''' but re-enables the items button only when at least one cloud item is checked. With no client
    ''' yet, the click only initializes the cloud playlists and downloads nothing.
    ''' </summary>
    Private Sub btnCloudDownloadPlaylist_Click(sender As System.Object, e As System.EventArgs) Handles btnCloudDownloadPlaylist.Click
        Try
            btnCloudDownloadPlaylist.Enabled = False
            btnCloudDownloadItems.Enabled = False
            If client Is Nothing Then
                InitCloudPlaylists(True)
            Else
                Dim inititalizing As Integer = 0
                Dim downloading As Integer = 0
                ' Nothing is recounted or downloaded when the cloud list is empty.
                If lvwCloudMediaItems.Items.Count > 0 Then
                    ' Finished entries are removed, and the rest are recounted from their image
                    ' key. Initializing counts as queued, and Downloading and Paused count as both
                    ' queued and downloading. For example, 2 Initializing, 1 Downloading and 1
                    ' Paused give mNumQueued = 4 and mNumDownloading = 2.
                    For Each olvi As ListViewItem In mFrmDownloadManager.ListViewEx.Items
                        If olvi.ImageKey = "Finished" Then
                            mFrmDownloadManager.ListViewEx.Items.Remove(olvi)
                        ElseIf olvi.ImageKey = "Initializing" Then
                            inititalizing += 1
                        ElseIf olvi.ImageKey = "Downloading" Then
                            inititalizing += 1
                            downloading += 1
                        ElseIf olvi.ImageKey = "Paused" Then
                            inititalizing += 1
                            downloading += 1
                        End If
                    Next
                    If Not inititalizing = mFrmDownloadManager.ListViewEx.mNumQueued Then mFrmDownloadManager.ListViewEx.mNumQueued = inititalizing
                    If Not downloading = mFrmDownloadManager.ListViewEx.mNumDownloading Then mFrmDownloadManager.ListViewEx.mNumDownloading = downloading

                    ' Lets the download manager repaint its removals before the download call
                    ' blocks the UI thread.
                    System.Windows.Forms.Application.DoEvents()

                    ' A selected node whose tag has no media item collection takes the
                    ' latest-items download. Otherwise the listed items are downloaded directly.
                    If trvPlayLists.SelectedNode.Tag.MediaItems Is Nothing Then
                        DownloadLatestItems(lvwCloudMediaItems.Items, lblCloudStatusPlaylist, lvwCloudMediaItems.Items.Count)
                    Else
                        DownloadItems(lvwCloudMediaItems.Items, lblCloudStatusPlaylist, lvwCloudMediaItems.Items.Count)
                    End If
                End If
            End If
        Catch ex As Exception
            RadMessageBox.Show("Error downloading Cloud Playlist" + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            btnCloudDownloadPlaylist.Enabled = True
            If lvwCloudMediaItems.CheckedItems.Count > 0 Then btnCloudDownloadItems.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the playlist button, but it acts only on checked items and reports to the
    ''' media-items status label. Both buttons are always re-enabled afterwards.
    ''' </summary>
    Private Sub btnCloudDownloadItems_Click(sender As System.Object, e As System.EventArgs) Handles btnCloudDownloadItems.Click
        Try
            btnCloudDownloadPlaylist.Enabled = False
            btnCloudDownloadItems.Enabled = False
            ' With nothing checked, the user gets an error message and no download starts.
            If lvwCloudMediaItems.CheckedItems.Count = 0 Then
                RadMessageBox.Show("No items were selected. Select one or more playlist items and try again.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Else
                Dim inititalizing As Integer = 0
                Dim downloading As Integer = 0
                ' Same queue recount as in the playlist download handler.
                For Each olvi As ListViewItem In mFrmDownloadManager.ListViewEx.Items
                    If olvi.ImageKey = "Finished" Then
                        mFrmDownloadManager.ListViewEx.Items.Remove(olvi)
                    ElseIf olvi.ImageKey = "Initializing" Then
                        inititalizing += 1
                    ElseIf olvi.ImageKey = "Downloading" Then
                        inititalizing += 1
                        downloading += 1
                    ElseIf olvi.ImageKey = "Paused" Then
                        inititalizing += 1
                        downloading += 1
                    End If
                Next
                If Not inititalizing = mFrmDownloadManager.ListViewEx.mNumQueued Then mFrmDownloadManager.ListViewEx.mNumQueued = inititalizing
                If Not downloading = mFrmDownloadManager.ListViewEx.mNumDownloading Then mFrmDownloadManager.ListViewEx.mNumDownloading = downloading

                System.Windows.Forms.Application.DoEvents()

                If trvPlayLists.SelectedNode.Tag.MediaItems Is Nothing Then
                    DownloadLatestItems(lvwCloudMediaItems.CheckedItems, lblCloudStatusMediaItems, lvwCloudMediaItems.CheckedItems.Count)
                Else
                    DownloadItems(lvwCloudMediaItems.CheckedItems, lblCloudStatusMediaItems, lvwCloudMediaItems.CheckedItems.Count)
                End If
            End If
        Catch ex As Exception
        Finally
            btnCloudDownloadPlaylist.Enabled = True
            btnCloudDownloadItems.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Linear search of gMPLManager.Leagues that returns the first league whose name equals
    ''' LeagueName, or Nothing when none matches.
    ''' </summary>
    Private Function GetLeague(LeagueName As String) As JalnoTra.League
        For i As Integer = 0 To gMPLManager.Leagues.Count - 1
            Dim oLeague As JalnoTra.League = gMPLManager.Leagues.Item(i)
            If oLeague.LeagueName = LeagueName Then
                Return oLeague
            End If
        Next
        Return Nothing
    End Function

    Private Sub AddToPlayList()
    End Sub

    ''' <summary>
    ''' First throws InvalidOperationException when no camera selection has this source id, so
    ''' callers need a matching entry to exist.
    ''' </summary>
    Private Function IsCameraSelected(cameraSourceId As CameraSourceId) As Boolean
        Return cameraAngleSelections.First(Function(p) p.CameraSource.CameraSourceId = cameraSourceId).IsSelected
    End Function

    ''' <summary>
    ''' Counts clips recursively by comparing full type names. A nested playlist adds its own clip
    ''' count rather than counting as one item. For example, 2 clips plus a nested playlist of 3
    ''' clips gives 5.
    ''' </summary>
    Private Function GetMediaItemCount(ByVal oMPL As MediaPlayList) As Integer
        Dim iMediaItems As Integer = 0
        Dim oMediaItem As MediaItem

        For i As Integer = 0 To oMPL.MediaItems.Count - 1
            oMediaItem = oMPL.MediaItems(i)
            If oMediaItem.GetType.ToString <> "JalnoTra.MediaPlayList" Then iMediaItems += 1
            If oMediaItem.GetType.ToString = "JalnoTra.MediaPlayList" Then iMediaItems += GetMediaItemCount(oMediaItem)
        Next

        Return iMediaItems
    End Function

    ''' <summary>
    ''' Walks the playlist recursively and writes one file per clip into extractPath, with one
    ''' subfolder per nested playlist. Errors inside a nested playlist reach the caller through the
    ''' shared ByRef retErr and the nested call's result.
    ''' </summary>
    Private Function ExtractVideoClipsPlaylist(ByVal oMPL As MediaPlayList, ByVal extractPath As String, ByRef arrFilenamePatternFields As ArrayList, ByRef arrExtractedFilenames As ArrayList, ByRef retErr As CalroMex.ErrorCode, ByRef arrActualMarkIn As ArrayList, ByRef arrActualMarkOut As ArrayList) As eExtractReturnCodes
        ' The ByRef lists and retErr are shared by every recursive call, so they gather results
        ' for the whole tree. extractPath is trimmed first so the folder test and the combined
        ' paths use the same string.
        Try
            extractPath = Trim(extractPath)

            Dim successExtract As Boolean
            ' One-based position of the clip within this playlist only. Nested playlists don't
            ' advance it. It selects the list view row (iCountExtract - 1) and feeds the "000"
            ' counter in generated names.
            Dim iCountExtract As Integer = 1

            Dim FileNamewithoutExt As String = ""
            Dim CurrentVideoClip As JalnoTra.VideoClip

            Dim MediaFilePath As String = ""
            Dim files As String()

            Dim c As MediaItem
            Dim strOutputFilename As String
            Dim err As CalroMex.ErrorCode
            Dim outMarkIn As Integer
            Dim outMarkOut As Integer


            Dim retCode As eExtractReturnCodes = eExtractReturnCodes.Success
            ' Finally sets the cursor back, including on the early Exit Function paths.
            Cursor = Cursors.WaitCursor


            ' CreateDirectory also creates missing parent folders, so nested output paths work at
            ' any depth.
            If Not Directory.Exists(extractPath) Then Directory.CreateDirectory(extractPath)

            For mediaCounter As Integer = 0 To oMPL.MediaItems.Count - 1
                c = oMPL.MediaItems(mediaCounter)
                ' Before recursing, the tree selection moves to the child node whose playlist has
                ' the same MediaItemID. The previous selection is put back right after the nested
                ' call.
                If c.GetType.ToString = "JalnoTra.MediaPlayList" Then
                    Dim tNodes As Telerik.WinControls.UI.RadTreeNodeCollection = trvPlayLists.SelectedNode.Nodes
                    Dim selNode As RadTreeNode
                    trvPlayLists.SelectedNode.Expand()
                    selNode = trvPlayLists.SelectedNode
                    For Each trn As RadTreeNode In tNodes
                        If CType(trn.Tag, MediaPlayList).MediaItemID = c.MediaItemID Then
                            trvPlayLists.SelectedNode = trn
                            trn.EnsureVisible()
                            Exit For
                        End If
                    Next
                    ' Folder names get every invalidChars character replaced by "-".
                    ' AddPlaylistToNewPlaylist renames nested playlists the same way, so relative
                    ' paths match these folders.
                    Dim folder As String = c.Name
                    If folder.IndexOfAny(invalidChars) <> -1 Then
                        For Each invalidChar As Char In invalidChars
                            folder = folder.Replace(invalidChar, "-")
                        Next
                    End If
                    Dim nestedRetCode As eExtractReturnCodes = ExtractVideoClipsPlaylist(c, Path.Combine(extractPath, folder), arrFilenamePatternFields, arrExtractedFilenames, retErr, arrActualMarkIn, arrActualMarkOut)
                    trvPlayLists.SelectedNode = selNode
                    ' A stop inside the nested playlist stops this one too; its other results carry up.
                    If nestedRetCode = eExtractReturnCodes.Error_Extraction_Stop Then
                        ExtractVideoClipsPlaylist = nestedRetCode
                        Exit Function
                    ElseIf nestedRetCode <> eExtractReturnCodes.Success Then
                        retCode = nestedRetCode
                    End If
                Else
                    ' Takes the list view row by clip position, so row order must match this
                    ' playlist's clip order.
                    Dim lvItem As ListViewDataItem = rlvwPlaylistItems.Items(iCountExtract - 1)
                    System.Windows.Forms.Application.DoEvents()
                    CurrentVideoClip = c
                    FileNamewithoutExt = ""

                    Dim relPathinVBP As String = ""
                    ' Tries each video base path in order, skipping Offline and Disabled ones. The
                    ' first path whose folder yields a non-empty result from returnMediaFilePath
                    ' wins. A clip with an empty RelativePath never resolves.
                    For Each sdirectory As VideoPath In gArrVideoBasePath
                        If sdirectory.State = VideoPathState.Offline Or sdirectory.State = VideoPathState.Disabled Then Continue For
                        If CurrentVideoClip.RelativePath <> "" Then

                            relPathinVBP = CurrentVideoClip.RelativePath
                            MediaFilePath = System.IO.Path.Combine(sdirectory.Path, Path.GetDirectoryName(CurrentVideoClip.RelativePath))

                            If Directory.Exists(MediaFilePath) Then

                                Dim splitFile As String() = Path.GetFileName(CurrentVideoClip.RelativePath).Split("_")
                                ' Names like "20_3_a_b_c" have their fifth part replaced by "*" to
                                ' match any variant, giving the pattern "20_3_a_b_*.*".
                                If splitFile.Count = 5 AndAlso IsNumeric(splitFile(0)) AndAlso IsNumeric(splitFile(1)) Then
                                    ' GetExtension includes the dot, so a length of 3 means a
                                    ' two-letter extension, which is dropped. Any other extension
                                    ' stays in the name. For "x\12_4_a_b_c.mp4", ".mp4" has length
                                    ' 4, the name keeps its extension, and the text up to the last
                                    ' "_" gives the pattern "12_4_a_b_*.*".
                                    If Path.GetExtension(CurrentVideoClip.RelativePath).Length = 3 Then
                                        files = Directory.GetFiles(MediaFilePath, Path.GetFileNameWithoutExtension(CurrentVideoClip.RelativePath).Substring(0, Path.GetFileNameWithoutExtension(CurrentVideoClip.RelativePath).LastIndexOf("_") + 1) + "*.*")
                                    Else
                                        files = Directory.GetFiles(MediaFilePath, Path.GetFileName(CurrentVideoClip.RelativePath).Substring(0, Path.GetFileName(CurrentVideoClip.RelativePath).LastIndexOf("_") + 1) + "*.*")
                                    End If
                                Else
                                    ' Names that don't match the five-part numeric form look for
                                    ' the name followed by any extension. For example, "clip"
                                    ' without an extension searches for "clip.*".
                                    If Path.GetExtension(CurrentVideoClip.RelativePath).Length = 3 Then
                                        files = Directory.GetFiles(MediaFilePath, Path.GetFileNameWithoutExtension(CurrentVideoClip.RelativePath) + ".*")
                                    Else
                                        files = Directory.GetFiles(MediaFilePath, Path.GetFileName(CurrentVideoClip.RelativePath) + ".*")
                                    End If
                                End If

                                ' The value returned here is used below as the full source path:
                                ' it is copied from, split, and its extension is taken.
                                Dim MediaFileDate = returnMediaFilePath(files)
                                If Not MediaFileDate = "" Then
                                    FileNamewithoutExt = MediaFileDate
                                    Exit For
                                End If

                            End If
                        End If
                    Next

                    If FileNamewithoutExt <> "" Then
                        ' The output name is the generated pattern plus the source file's
                        ' extension. It is recorded even when the target already exists, which
                        ' keeps one entry per clip.
                        strOutputFilename = GenerateOutputFilename(arrFilenamePatternFields, oMPL, lvItem, iCountExtract) & Path.GetExtension(FileNamewithoutExt)
                        Dim NewFilePath As String = Path.Combine(extractPath, strOutputFilename)
                        arrExtractedFilenames.Add(strOutputFilename)
                        ' An existing target file is left alone. Nothing is copied, and no marks
                        ' are added.
                        If Not File.Exists(NewFilePath) Then
                            ' MarkIn 0 with MarkOut -1 means the whole file, so it is copied as
                            ' is. Any other range is cut with SplitMedia in Exact mode, which also
                            ' reports the marks it actually used.
                            If CurrentVideoClip.MarkIn = 0 And CurrentVideoClip.MarkOut = -1 Then
                                Try
                                    File.Copy(FileNamewithoutExt, Path.Combine(extractPath, GenerateOutputFilename(arrFilenamePatternFields, oMPL, lvItem, iCountExtract)) & Path.GetExtension(FileNamewithoutExt))
                                    successExtract = True
                                Catch ex As Exception
                                    successExtract = False
                                End Try
                            Else
                                successExtract = mediaPlayer.SplitMedia(FileNamewithoutExt, CurrentVideoClip.MarkIn, CurrentVideoClip.MarkOut, Path.Combine(extractPath, GenerateOutputFilename(arrFilenamePatternFields, oMPL, lvItem, iCountExtract)) & Path.GetExtension(FileNamewithoutExt), CalroMex.SplitMediaMode.Exact, outMarkIn, outMarkOut, err)
                            End If

                            ' On failure, retErr takes err and the user chooses. No returns
                            ' Error_Extraction_Stop, which the caller passes upward. Yes clears
                            ' retErr so this skipped clip doesn't turn the final result into
                            ' Error_Extraction.
                            If Not successExtract Then
                                retErr = err
                                If RadMessageBox.Show("Error extracting item # " & iCountExtract & " of playlist '" & oMPL.Name & "'." & vbCrLf & vbCrLf & "Do you wish to ignore error and continue?", gAppName, MessageBoxButtons.YesNo, RadMessageIcon.Error) = DialogResult.No Then
                                    ExtractVideoClipsPlaylist = eExtractReturnCodes.Error_Extraction_Stop
                                    Exit Function
                                Else
                                    retErr = Nothing
                                End If
                            Else
                                ' Marks are appended only on success, so these lists can hold
                                ' fewer entries than arrExtractedFilenames.
                                arrActualMarkIn.Add(outMarkIn)
                                arrActualMarkOut.Add(outMarkOut)
                            End If
                        End If
                    Else
                        ' A missing source still records a name, using the relative path's
                        ' extension, so list positions stay aligned with clips. The result becomes
                        ' Success_Some_Media_Files_Not_Found.
                        strOutputFilename = GenerateOutputFilename(arrFilenamePatternFields, oMPL, lvItem, iCountExtract) & Path.GetExtension(relPathinVBP)
                        Dim output As String = Path.Combine(extractPath, strOutputFilename)
                        arrExtractedFilenames.Add(strOutputFilename)
                        retCode = eExtractReturnCodes.Success_Some_Media_Files_Not_Found
                    End If

                    iCountExtract += 1
                    ' currentExtractedItem counts clips across all nesting levels, unlike
                    ' iCountExtract.
                    currentExtractedItem += 1
                End If
            Next

            ' Any error still held in the shared retErr, including one from a nested call,
            ' overrides retCode and gives Error_Extraction.
            If Not retErr = Nothing Then
                ExtractVideoClipsPlaylist = eExtractReturnCodes.Error_Extraction
            Else
                ExtractVideoClipsPlaylist = retCode
            End If

        Catch ex As Exception
            ' Any exception thrown during the walk ends this level with Error_Extraction.
            ExtractVideoClipsPlaylist = eExtractReturnCodes.Error_Extraction
        Finally
            Cursor = Cursors.Arrow
        End Try
    End Function

    ''' <summary>
    ''' Joins parts with "_": field 0 gives the count as three digits, -1 gives the playlist name,
    ''' and other values give that list view subitem when it exists and isn't empty. For example,
    ''' fields {0, -1, 3}, count 7, playlist "Drills" and subitem 3 "Ball" give "007_Drills_Ball".
    ''' Any exception returns "".
    ''' </summary>
    Private Function GenerateOutputFilename(ByRef arrFilenamePatternFields As ArrayList, ByVal playlist As MediaPlayList, ByVal olvwItem As ListViewDataItem, ByVal count As Integer) As String
        Try
            Dim strOutput As String = ""

            For Each fieldID As Integer In arrFilenamePatternFields
                If fieldID = 0 Then
                    strOutput += count.ToString("000") & "_"
                ElseIf fieldID = -1 Then
                    strOutput += playlist.Name & "_"
                Else
                    If fieldID < olvwItem.SubItems.Count AndAlso olvwItem.SubItems(fieldID).ToString <> "" Then
                        strOutput += (olvwItem.SubItems(fieldID)).ToString & "_"
                    End If
                End If
            Next
            ' When no field produced text, the padded count is used, so the string always ends in
            ' "_" before that character is stripped.
            If strOutput = "" Then
                strOutput = count.ToString("000") & "_"
            End If
            'Delete the last "_"
            strOutput = strOutput.Substring(0, strOutput.Length - 1)

            ' Replaces the listed characters, then the platform's invalid file name characters,
            ' with "_". Since "_" is in neither set, one pass inside each While already clears
            ' them.
            While strOutput.IndexOfAny(New Char() {"\"c, "/"c, ":"c, ","c, ";"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c}) <> -1
                For Each strInvalidChar As String In New Char() {"\"c, "/"c, ":"c, ","c, ";"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c}
                    strOutput = strOutput.Replace(strInvalidChar, "_")
                Next
            End While

            While strOutput.IndexOfAny(Path.GetInvalidFileNameChars()) <> -1
                For Each strInvalidChar As Char In Path.GetInvalidFileNameChars
                    strOutput = strOutput.Replace(strInvalidChar, "_")
                Next
            End While
            Return strOutput
        Catch ex As Exception
            GenerateOutputFilename = ""
        End Try
    End Function

    ''' <summary>
    ''' Builds oNewMPL as a copy of oMPL's tree whose clips point at the extracted files. i is ByRef
    ''' and one-based, and it advances across recursion so each clip takes the next extracted name.
    ''' </summary>
    Private Sub AddPlaylistToNewPlaylist(ByVal oMPL As MediaPlayList, ByRef oNewMPL As MediaPlayList, ByVal sRelPath As String, ByRef arrExtractedFilenames As ArrayList, ByRef i As Integer)
        For Each c As MediaItem In oMPL.MediaItems
            'If we run into a nested playlist, first create a playlist, add playlist to the playlists media item and then call recursively.
            If c.GetType.ToString = "JalnoTra.MediaPlayList" Then
                Dim newMPL As New MediaPlayList
                Dim fol As String = c.Name
                If fol.IndexOfAny(invalidChars) <> -1 Then
                    For Each invalidChar As Char In invalidChars
                        fol = fol.Replace(invalidChar, "-")
                    Next
                End If
                newMPL.Name = fol
                newMPL.Description = ""
                newMPL.InheritPermissions = True
                oNewMPL.MediaItems.Add(newMPL)
                ' The child's relative path extends sRelPath with the child's cleaned name,
                ' matching the subfolder extraction created.
                AddPlaylistToNewPlaylist(c, newMPL, Path.Combine(sRelPath, newMPL.Name), arrExtractedFilenames, i)
            Else
                System.Windows.Forms.Application.DoEvents()
                Dim oCloneMediaItem As MediaItem = c.Clone
                ' Each cloned clip covers its whole file (MarkIn 0, MarkOut -1), because the
                ' extracted file already holds only the marked range.
                Dim overlayvideo As JalnoTra.VideoClip = CType(oCloneMediaItem, JalnoTra.VideoClip)
                overlayvideo.MarkIn = 0
                overlayvideo.MarkOut = -1
                ' The relative path is sRelPath plus the extracted name without its extension.
                overlayvideo.RelativePath = Path.Combine(sRelPath, Path.GetFileNameWithoutExtension(arrExtractedFilenames(i - 1)))
                oNewMPL.MediaItems.Add(oCloneMediaItem)

                ' Annotations are copied as new objects tied to the clone's MediaItemID.
                For Each vu As UserAnnotation In c.UserAnnotations
                    Dim cUserAnnotation1 As New UserAnnotation(vu.ID, vu.AnnotationName, vu.Value, oCloneMediaItem.MediaItemID)
                    oCloneMediaItem.UserAnnotations.Add(cUserAnnotation1)
                Next

                If c.Overlays.Count > 0 Then c.Overlays.Reset()
                For Each ol As Overlay In c.Overlays
                    ' Overlay frames are shifted by the source clip's MarkIn because the extracted
                    ' clip starts there. For example, frame 150 with MarkIn 100 becomes frame 50.
                    Dim MarkOverlay As New Overlay(ol.ID, ol.Frame - CType(c, JalnoTra.VideoClip).MarkIn, ol.Duration, ol.Image, oCloneMediaItem.MediaItemID)
                    oCloneMediaItem.Overlays.Add(MarkOverlay)

                Next
                i += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes at most one double quote from the start and one from the end. For example, "\"abc\""
    ''' becomes abc. A lone quote becomes empty, and the length check then skips the second removal.
    ''' </summary>
    Private Function RemoveLeadingTrainingQuotes(ByVal sInput As String) As String
        Try
            If sInput.Length > 0 AndAlso sInput(0) = Chr(34) Then sInput = sInput.Remove(0, 1)
            If sInput.Length > 0 AndAlso sInput(sInput.Length - 1) = Chr(34) Then sInput = sInput.Remove(sInput.Length - 1, 1)
            Return sInput
        Catch ex As Exception
            Return sInput
        End Try
    End Function

    ''' <summary>
    ''' Acts on the selected playlist. An empty OriginalParentPath stops with an explanation and
    ''' changes nothing.
    ''' </summary>
    Private Sub RestorePlaylist()
        Try
            Cursor = Cursors.WaitCursor
            Dim oMPL As MediaPlayList = CType(trvPlayLists.SelectedNode.Tag, MediaPlayList)
            If oMPL.OriginalParentPath = "" Then
                Cursor = Cursors.Arrow

                RadMessageBox.Show("The selected playlist can't be restored because the original location of this playlist no longer exists." + vbCrLf + _
                           "You can manually restore this playlist by dragging it to the desired location.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
                Exit Sub
            End If
            ' Restore returns the parent playlist id. Only values other than -1 and 0 trigger a
            ' refresh of that parent's tree node.
            Dim parentPlaylistID As Integer = oMPL.Restore
            If parentPlaylistID <> -1 And parentPlaylistID <> 0 Then
                If trvPlayLists.Nodes.Count > 0 Then
                    RefreshParentPlaylistNode(parentPlaylistID, trvPlayLists.Nodes)
                End If
            End If

            ' Errors while refreshing the Recycle Bin and list view are ignored, so a completed
            ' restore isn't reported as failed.
            Try
                RefreshRecycleBin()
                If Not trvPlayLists.SelectedNode Is Nothing Then
                    LoadMediaItemsInListView(trvPlayLists.SelectedNode, True)
                End If
            Catch ex As Exception
            End Try

            Cursor = Cursors.Arrow

        Catch ex As Exception
            If ex.Data("ErrorCode") = 6 Then
                RadMessageBox.Show("You do not have permission to create a playlist where this playlist was deleted from.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Else
                RadMessageBox.Show("Error restoring selected playlist." + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            End If

            'Refresh Recycle Bin
            Try
                ' The Recycle Bin and list view are refreshed after a failed restore too, so they
                ' show whatever state was left.
                RefreshRecycleBin()
                If Not trvPlayLists.SelectedNode Is Nothing Then
                    LoadMediaItemsInListView(trvPlayLists.SelectedNode, True)
                End If
            Catch ex1 As Exception
            End Try

            Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Nothing happens unless the user confirms. The selected node is taken to be the Recycle Bin
    ''' playlist.
    ''' </summary>
    Private Sub EmptyRecycleBin()
        If RadMessageBox.Show("Are you sure you want to empty the Recycle Bin? All playlists in Recycle Bin will be permanently deleted.", "Confirm Empty Recycle Bin", MessageBoxButtons.YesNo, RadMessageIcon.Question) = DialogResult.No Then Exit Sub
        Try
            Cursor = Cursors.WaitCursor
            Dim oMPL As MediaPlayList = CType(trvPlayLists.SelectedNode.Tag, MediaPlayList)
            ' The item collection is refreshed first. The loop then keeps removing the first item
            ' until the count reaches zero.
            oMPL.MediaItems.Refresh()

            While oMPL.MediaItems.Count > 0
                oMPL.MediaItems.Remove(oMPL.MediaItems(0), False)
            End While
        Catch ex As Exception
            RadMessageBox.Show("Error emptying Recycle Bin." + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            ' Finally refreshes the Recycle Bin even when a removal failed partway through.
            RefreshRecycleBin()
            Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' After sorting, the collection is refreshed and both the tree node and the list view are
    ''' reloaded, so the display shows the new order.
    ''' </summary>
    Private Sub SortChildPlaylists()
        Try
            Cursor = Cursors.WaitCursor
            Dim oMPL As MediaPlayList = CType(trvPlayLists.SelectedNode.Tag, MediaPlayList)
            oMPL.SortChildPlaylists()
            oMPL.MediaItems.Refresh()
            LoadMediaPlayListsInTreeNode(trvPlayLists.SelectedNode)
            LoadMediaItemsInListView(trvPlayLists.SelectedNode, True)
        Catch ex As Exception
            RadMessageBox.Show("Error sorting selected playlist." + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            Cursor = Cursors.Arrow
        End Try
    End Sub


#End Region


#Region "PowerPoint"


#End Region

End Class
