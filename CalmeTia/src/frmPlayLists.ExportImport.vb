' Exports and imports playlists for the playlist dialog, always starting from the playlist in the
' selected tree node's Tag. It can write that playlist to an XML file or read an XML file into it.
' It can also fill a PowerPoint template with one slide per clip it locates, or extract each
' clip's video into files and build a new playlist that points at them. The offline export
' extracts the clips and saves a .visionplaylist file beside the output folder. The extraction
' paths share the form's totalExtractedCount and currentExtractedItem counters and rely on
' ExtractVideoClipsPlaylist filling parallel lists that the cloning loops read by clip order.
Imports System.IO
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports CalmeTia.TelerikHelpers

Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements Models.ISubscriber

    ''' <summary>
    ''' Writes the selected playlist to a user-chosen XML file through MediaPlayList.ExportToXML.
    ''' The node's Tag must hold a MediaPlayList. Cancelling the dialog or failing to show it ends
    ''' the method before anything is written.
    ''' </summary>
    Private Sub ExportPlaylist()
        Dim pl_path As String = ""

        Dim mpl As JalnoTra.MediaPlayList = trvPlayLists.SelectedNode.Tag
        Try
            With Me.SaveFileDialog1
                .Title = "Save Playlist As"
                .Filter = "XML (*.xml)|*.xml"
                ' Suggests the playlist's own name as the file name, for example "Game 1" becomes
                ' "Game 1.xml".
                .FileName = mpl.Name + ".xml"
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    pl_path = .FileName
                Else
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            RadMessageBox.Show("Error opening Save File Dialog." + vbLf + vbLf + "Error Details:" + ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
            Exit Sub
        End Try

        Try
            Me.Cursor = Cursors.WaitCursor
            mpl.ExportToXML(pl_path)
        Catch ex As Exception
            RadMessageBox.Show("An error occurred when exporting the Playlist XML file" + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            ' Runs in Finally, so the wait cursor is cleared whether the export succeeded or
            ' raised an error.
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Opens the PowerPoint template from the startup folder and writes each clip it locates into a
    ''' textbox on the next template slide. It then deletes the unused template slides and lists the
    ''' clips whose video was not found. Nested playlists are skipped.
    ''' </summary>
    Private Sub ExportPlaylistToPowerPoint()
        Dim MPL As JalnoTra.MediaPlayList
        Dim mplItem As JalnoTra.MediaItem
        Dim VC As JalnoTra.VideoClip
        Dim VP As VideoPath
        Dim slideNumber As Integer = 1
        Dim itemNumber As Integer = 0
        Dim foundVideoPath As String
        Dim dirPath As String
        Dim videoFilePath As String
        Dim missingVideoItems As ArrayList = New ArrayList
        Dim moreMissingMediaFiles As Boolean = False
        Dim i As Integer
        Dim strMissingVideos As String

        Try

            MPL = Me.trvPlayLists.SelectedNode.Tag
            ' A missing PowerPoint application object is treated as an install problem, and the
            ' method stops before any other work.
            If SYRITRA.PowerPoint.PowerPointWrapper.Application Is Nothing Then
                RadMessageBox.Show("Sorry, we are unable to export this playlist due to the way PowerPoint was installed on this computer." & vbCrLf & "This can be easily fixed by reinstalling MS Office and setting the '.NET Programmability Support' option of PowerPoint to 'Run from My Computer'.", _
                                   gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                Exit Sub
            End If

            If Not File.Exists(Path.Combine(Application.StartupPath, "PlaylistExport.pot")) Then
                RadMessageBox.Show("The following PowerPoint template file can't be found." + vbCrLf + vbCrLf + "'" + Path.Combine(Application.StartupPath, "PlaylistExport.pot") + "'" + vbCrLf + vbCrLf + "Exporting to PowerPoint requires this file.", _
                                   gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor

            SYRITRA.PowerPoint.PowerPointWrapper.Application.Visible = True

            ' Only slides 1 to 50 are addressed later, both for adding textboxes and for deleting,
            ' so the template must hold at least 50 slides.
            Dim pres As SYRITRA.PowerPoint.Presentation = SYRITRA.PowerPoint.PowerPointWrapper.Application.Presentations.Open(Path.Combine(Application.StartupPath, "PlaylistExport.pot"), False, True, True)

            For Each mplItem In MPL.MediaItems
                ' Compares the exact runtime type name, so only items whose type is precisely
                ' MediaPlayList are skipped; every other item is treated as a VideoClip.
                If mplItem.GetType.ToString = "JalnoTra.MediaPlayList" Then
                    'We won't support nested playlists
                    Continue For
                End If

                VC = mplItem

                ' Counts every clip, found or not, so the "Item#" in the missing list gives the
                ' clip's position among the playlist's clips.
                itemNumber += 1

                foundVideoPath = ""
                ' Tries each enabled, online base path in order, and the first one holding a
                ' matching file wins. The Exit For below leaves only this inner loop. A clip with
                ' an empty RelativePath is never found and is reported as missing.
                For Each VP In gArrVideoBasePath
                    If VP.State = VideoPathState.Offline Or VP.State = VideoPathState.Disabled Then
                        Continue For
                    End If
                    'determine the location of the media file

                    If Not VC.RelativePath = "" Then
                        dirPath = Path.Combine(VP.Path, Path.GetDirectoryName(VC.RelativePath))
                        If Directory.Exists(dirPath) Then
                            ' The search pattern is the file name without its extension plus ".*",
                            ' so "Games\clip7.avi" matches clip7 with any extension in that
                            ' folder. returnMediaFilePath picks the result, and an empty string
                            ' means keep searching.
                            videoFilePath = returnMediaFilePath(Directory.GetFiles(dirPath, Path.GetFileNameWithoutExtension(VC.RelativePath) + ".*"))
                            'if File not found keep trying other paths.
                            If Not videoFilePath = "" Then
                                foundVideoPath = videoFilePath
                                Exit For
                            End If
                        End If
                    End If
                Next

                If foundVideoPath = "" Then
                    ' Only the first 30 missing clips are listed; later ones just set a flag so
                    ' the message can say more were left out.
                    If missingVideoItems.Count < 30 Then
                        missingVideoItems.Add("Item#: " & itemNumber & "   Relative Path: " & VC.RelativePath)
                    Else
                        moreMissingMediaFiles = True
                    End If
                Else
                    ' Each found clip gets a textbox named CalroMex_mediafile on the next
                    ' template slide. Its text is "path, MarkIn, MarkOut".
                    Dim tb As SYRITRA.PowerPoint.Shape = pres.Slides(slideNumber).Shapes.AddTextbox(SYRITRA.PowerPoint.MsoTextOrientation.msoTextOrientationHorizontal, 1000, 0, 200, 20)
                    tb.Name = "CalroMex_mediafile"
                    tb.Text = foundVideoPath & ", " & VC.MarkIn & ", " & VC.MarkOut
                    'Firstslide is used as template. We need to export all videos selected in the CalmeTia playlist.
                    slideNumber += 1
                    'A maximum of 50 items is allowed for export.
                    If slideNumber > 50 Then
                        ' The 50th found clip raises slideNumber to 51, which triggers this stop.
                        ' Because slideNumber then exceeds 50, no template slides are deleted
                        ' afterwards.
                        RadMessageBox.Show("Maximum of 50 slides are exported to PowerPoint.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
                        Exit For
                    End If
                End If

            Next

            'Delete the rest of the template slides.
            If slideNumber <= 50 Then
                ' Deletes from the highest slide downwards so earlier indexes do not shift. For
                ' example, 3 found clips leave slideNumber at 4, so slides 50 to 4 go and slides 1
                ' to 3 remain. If no clip is found, all 50 slides are deleted.
                For i = 50 To slideNumber Step -1
                    pres.Slides(i).Delete()
                Next
            End If

            'report any missing media files.
            If missingVideoItems.Count > 0 Then
                strMissingVideos = ""
                For Each m As String In missingVideoItems
                    strMissingVideos = strMissingVideos & m & vbCrLf
                Next
                If moreMissingMediaFiles Then
                    strMissingVideos = strMissingVideos & vbCrLf & "There were additional media items with missing video. Details on the first 30 items is displayed."
                End If
                ' Switching TopMost on and then off brings this form to the front above the
                ' PowerPoint window, which was made visible earlier.
                Me.TopMost = True
                Me.TopMost = False
                RadMessageBox.Show("Video for the following media items was not found." & vbCrLf & vbCrLf & strMissingVideos, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            End If

        Catch ex As Exception
            RadMessageBox.Show("The following error occured when trying to export to PowerPoint." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Lets the user pick fields and a destination in frmExtractToNewPlaylist, then extracts the
    ''' selected playlist's clips through ExtractVideoClipsPlaylist. If the dialog asks for it, a
    ''' new playlist is built under the chosen target, with clones of each clip pointing at its
    ''' extracted file.
    ''' </summary>
    Private Sub ExtractVideoClipsNewPlaylist()
        Dim objOptions As New frmExtractToNewPlaylist
        Dim itemStartTimes As New ArrayList
        Dim itemDuration As New ArrayList
        Dim olvColumn As ListViewDetailColumn
        Dim err As Global.CalroMex.ErrorCode
        Dim SelectedFields As ArrayList
        Dim intColIndex As Short
        Dim o As Object
        Dim fromMPL As JalnoTra.MediaPlayList
        Dim result As eExtractReturnCodes
        Dim targetParamf As ArrayList

        ' Value -1 stands for the playlist name. The remaining entries carry column indexes from 2
        ' upward, so the first two list columns are never offered.
        objOptions.availableFields.Items.Add(New TextValuePair(-1, "Playlist Name"))
        For intColIndex = 2 To Me.rlvwPlaylistItems.Columns.Count - 1
            olvColumn = Me.rlvwPlaylistItems.Columns(intColIndex)
            objOptions.availableFields.Items.Add(New TextValuePair(olvColumn.Index(), olvColumn.HeaderText))
        Next

        If rlvwPlaylistItems.Items.Count > 0 Then
            ' The first row is passed as a sample only when the list has rows.
            objOptions.olvwItemExample = rlvwPlaylistItems.Items(0)
        End If
        objOptions.mSourcePlaylistName = Me.trvPlayLists.SelectedNode.Tag.Name

        Try
            If objOptions.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                objOptions.Dispose()
                Exit Sub
            End If
        Catch ex As Exception

        End Try


        err = 0
        SelectedFields = New ArrayList
        targetParamf = New ArrayList
        For Each o In objOptions.selectedFields.Items
            ' Only the mValue of each chosen pair is passed on, so the extraction receives the -1
            ' marker and column indexes rather than the header texts.
            SelectedFields.Add(CType(o, TextValuePair).mValue)
        Next

        Try
            fromMPL = Me.trvPlayLists.SelectedNode.Tag
            ' Resets the shared progress counters before each extraction; TakePlaylistOffline sets
            ' them the same way.
            totalExtractedCount = GetMediaItemCount(fromMPL)
            currentExtractedItem = 1
            ' targetParamf comes back holding one output file path per extracted clip, and
            ' itemStartTimes one value per clip. Both are read below by clip order.
            result = ExtractVideoClipsPlaylist(fromMPL, objOptions.mFullPath, SelectedFields, targetParamf, err, itemStartTimes, itemDuration)

            If result <> eExtractReturnCodes.Success _
                AndAlso result <> eExtractReturnCodes.Success_Some_Media_Files_Not_Found Then
                RadMessageBox.Show("Error extracting video clips." & vbCrLf & vbCrLf & err.ToString, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
                Exit Sub
            End If

            ' With the checkbox cleared, the job ends after the extraction and only the outcome is
            ' reported.
            If objOptions.chkCreateNewPlaylist.Checked = False Then
                If result = eExtractReturnCodes.Success Then
                    RadMessageBox.Show("Video Clip extraction was successfully completed.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Info)
                ElseIf result = eExtractReturnCodes.Success_Some_Media_Files_Not_Found Then
                    RadMessageBox.Show("Video Clip extraction completed however some video clips were unable to be extracted.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Info)
                End If
                Exit Sub
            End If


            Dim targetMPL As JalnoTra.MediaPlayList
            Dim item As JalnoTra.MediaItem
            Dim clone As JalnoTra.MediaItem
            Dim annotation As JalnoTra.UserAnnotation
            Dim clonedAnnotation As JalnoTra.UserAnnotation
            Dim itemOverlay As JalnoTra.Overlay
            Dim clonedOverlay As JalnoTra.Overlay
            Dim mp As JalnoTra.MediaPlayList
            Dim childMPL As JalnoTra.MediaPlayList
            Dim relpath As String
            Dim index As Integer
            Me.Cursor = Cursors.WaitCursor
            'Clone playlist items
            targetMPL = New JalnoTra.MediaPlayList
            targetMPL.Name = objOptions.mTargetPlaylistName
            targetMPL.Description = ""
            targetMPL.InheritPermissions = True

            ' The new playlist is added under the playlist chosen in the dialog, which may be the
            ' source playlist itself.
            objOptions.mMPLTarget.MediaItems.Add(targetMPL)
            ' index counts the clips in extraction order, so the first clip (index 1) reads entry
            ' 0 of targetParamf and itemStartTimes.
            index = 1
            mp = targetMPL
            relpath = objOptions.mRelPath
            For Each item In fromMPL.MediaItems
                If item.GetType.ToString = "JalnoTra.MediaPlayList" Then
                    childMPL = New JalnoTra.MediaPlayList
                    childMPL.Name = item.Name
                    childMPL.Description = ""
                    childMPL.InheritPermissions = True
                    mp.MediaItems.Add(childMPL)
                    ' Nested playlists are rebuilt as empty children with the same name, and
                    ' AddPlaylistToNewPlaylist fills them using a subfolder path of the same name.
                    AddPlaylistToNewPlaylist(item, childMPL, Path.Combine(relpath, childMPL.Name), targetParamf, index)
                Else
                    ' Keeps the form responsive while a large playlist is cloned.
                    Application.DoEvents()
                    clone = item.Clone()
                    Dim clonedVC As JalnoTra.VideoClip = clone
                    ' The clone points at the extracted file rather than the source, so its marks
                    ' are reset.
                    clonedVC.MarkIn = 0
                    clonedVC.MarkOut = -1
                    ' The relative path keeps no extension. For example, an output file
                    ' "D:\out\clip7.avi" with mRelPath "Extracted" gives "Extracted\clip7", which
                    ' a lookup by file name plus ".*" can resolve.
                    clonedVC.RelativePath = Path.Combine(objOptions.mRelPath, Path.GetFileNameWithoutExtension(targetParamf(index - 1)))

                    targetMPL.MediaItems.Add(clone)


                    'clone annotations
                    For Each annotation In item.UserAnnotations
                        ' Each annotation is recreated with the clone's MediaItemID so it belongs
                        ' to the clone, not the source item.
                        clonedAnnotation = New JalnoTra.UserAnnotation(annotation.ID, annotation.AnnotationName, annotation.Value, clone.MediaItemID)
                        clone.UserAnnotations.Add(clonedAnnotation)
                    Next

                    'clone overlays
                    If item.Overlays.Count > 0 Then
                        ' The overlay collection is reset before enumeration only when it has
                        ' entries.
                        item.Overlays.Reset()

                    End If
                    For Each itemOverlay In item.Overlays
                        ' Shifts each overlay back by the clip's extracted value, for example
                        ' frame 1500 with a value of 1000 becomes 500, so the overlay keeps its
                        ' place in the shorter extracted file.
                        clonedOverlay = New JalnoTra.Overlay(itemOverlay.ID, itemOverlay.Frame - itemStartTimes(index - 1), itemOverlay.Duration, itemOverlay.Image, clone.MediaItemID)
                        clone.Overlays.Add(clonedOverlay)
                    Next

                    index += 1

                End If

            Next


            ' When the new playlist was placed inside the source playlist, the source's items are
            ' reloaded. An expanded node is collapsed and expanded again so the tree shows the new
            ' child.
            If objOptions.mMPLTarget.MediaItemID = fromMPL.MediaItemID Then
                fromMPL.MediaItems.Refresh()
                If trvPlayLists.SelectedNode.Expanded = True Then
                    trvPlayLists.SelectedNode.Collapse()
                    trvPlayLists.SelectedNode.Expand()
                End If
            End If
            ' The options dialog is disposed here and again in Finally for the other paths.
            objOptions.Dispose()
            Me.Cursor = Cursors.Arrow
            If (result = eExtractReturnCodes.Success_Some_Media_Files_Not_Found) Then
                RadMessageBox.Show("Video Clip extraction completed however some video clips were unable to be extracted. Playlist '" & targetMPL.GetPlaylistPath & "' was created pointing to the extracted files.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Info)
            Else
                RadMessageBox.Show("Video Clip extraction was successfully completed and playlist '" & targetMPL.GetPlaylistPath & "' was created pointing to the extracted files.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Info)
            End If
        Catch ex As Exception
            RadMessageBox.Show("Playlist video clip extraction failed." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            objOptions.Dispose()
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Extracts the selected playlist's clips into a folder named "&lt;name&gt; (&lt;ID&gt;)" under
    ''' the chosen path. It then builds a temporary copy in the "My Clipboard" system playlist, with
    ''' clips pointing at the extracted files, saves that copy as a .visionplaylist file beside the
    ''' folder, and removes it again.
    ''' </summary>
    Private Sub TakePlaylistOffline()
        Dim selectedMPL As JalnoTra.MediaPlayList
        Dim extractedMediaItemIDs As New ArrayList
        Dim extractedDurations As New ArrayList
        Dim extraction_err As Global.CalroMex.ErrorCode = 0
        Dim extractIntoMPL As JalnoTra.MediaPlayList = Nothing
        Dim result As eExtractReturnCodes
        Dim frmOfflineExport As New frmOfflinePlaylist
        Dim targetParamString As String
        Dim targetParamArrayList As New ArrayList
        Dim outputfileNamesList As New ArrayList
        Dim safeMPLName As String
        Dim extractMPLName As String


        Try

            Try
                If frmOfflineExport.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
            Catch ex As Exception

            End Try

            targetParamString = frmOfflineExport.txtPath.Text

            ' A fixed field list goes in the slot where the other extraction passes the user's
            ' chosen fields.
            extractedMediaItemIDs.Add(0)
            extractedMediaItemIDs.Add(3)
            extractedMediaItemIDs.Add(2)

            selectedMPL = Me.trvPlayLists.SelectedNode.Tag

            totalExtractedCount = GetMediaItemCount(selectedMPL)
            currentExtractedItem = 1

            ' Invalid file name characters are removed from the name so it can serve as both a
            ' folder name and a file name.
            safeMPLName = RemoveInvalidFileNameChars(selectedMPL.Name)

            'extract video clips to folder path at playlist level.
            result = ExtractVideoClipsPlaylist(selectedMPL, Path.Combine(targetParamString, safeMPLName & " (" & selectedMPL.MediaItemID & ")"), extractedMediaItemIDs, targetParamArrayList, extraction_err, extractedDurations, outputfileNamesList)
            If result <> eExtractReturnCodes.Success Then
                ' A stop result ends silently, and partial success continues. Any other error lets
                ' the user choose to continue or abort.
                If result = eExtractReturnCodes.Error_Extraction_Stop Then
                    Exit Sub
                ElseIf result = eExtractReturnCodes.Success_Some_Media_Files_Not_Found Then
                    'Continue
                ElseIf RadMessageBox.Show("Error extracting one or more video clips. Error:'" & extraction_err.ToString & "'." + vbCrLf + vbCrLf & "Do you wish to ignore errors and continue?", gAppName, MessageBoxButtons.YesNo, Telerik.WinControls.RadMessageIcon.Exclamation) = DialogResult.No Then
                    Exit Sub
                End If
            End If

            'Get a ref to the clipboard playlist
            Dim clipboardMPL As JalnoTra.MediaPlayList = Nothing
            Dim createCB As Boolean = False
            Dim mediaPlayerStatus As Object
            ' Looks among the current user's root playlists for the system playlist named "My
            ' Clipboard"; createCB records whether it was found.
            mediaPlayerStatus = gMPLManager.GetMediaPlaylist(gMPLManager.CurrentUser.RootMediaItemID)
            For Each clipboardMPL In mediaPlayerStatus.MediaItems
                If clipboardMPL.Name = "My Clipboard" And clipboardMPL.IsSystemPlaylist = True Then
                    createCB = True
                    Exit For
                End If
            Next

            'Create a copy of the playlist in the clipboard playlist
            Dim replacedChar As Char
            Dim mediaItemCopy As String
            Dim clone As JalnoTra.MediaItem
            Dim annotation As JalnoTra.UserAnnotation
            Dim clonedAnnotation As JalnoTra.UserAnnotation
            Dim itemOverlay As JalnoTra.Overlay
            Dim clonedOverlay As JalnoTra.Overlay
            Dim mp As JalnoTra.MediaPlayList
            Dim childMPL As JalnoTra.MediaPlayList
            Dim relpath As String
            Dim index As Integer
            Dim itemIndex As Integer
            Dim item As JalnoTra.MediaItem

            mediaItemCopy = selectedMPL.Name
            ' Each invalid character in the copy's name is replaced by "-", so "A/B" becomes
            ' "A-B".
            If mediaItemCopy.IndexOfAny(invalidChars) <> -1 Then
                For Each replacedChar In invalidChars
                    mediaItemCopy = mediaItemCopy.Replace(replacedChar, "-")
                Next
            End If

            ' The temporary copy is created only when the clipboard playlist was found.
            If createCB Then
                extractIntoMPL = New JalnoTra.MediaPlayList
                extractIntoMPL.InheritPermissions = True
                extractIntoMPL.Name = mediaItemCopy
                extractIntoMPL.Description = selectedMPL.Description
                clipboardMPL.MediaItems.Add(extractIntoMPL)
            End If

            Me.Cursor = Cursors.WaitCursor

            'Clone playlist items
            index = 1
            mp = extractIntoMPL
            ' Uses only the folder name, not the full path, so the cloned clips' relative paths
            ' start at the folder that sits beside the saved .visionplaylist file.
            relpath = safeMPLName & " (" & selectedMPL.MediaItemID & ")"
            For itemIndex = 0 To selectedMPL.MediaItems.Count - 1
                item = selectedMPL.MediaItems(itemIndex)
                If item.GetType.ToString = "JalnoTra.MediaPlayList" Then
                    childMPL = New JalnoTra.MediaPlayList
                    mediaItemCopy = item.Name
                    If mediaItemCopy.IndexOfAny(invalidChars) <> -1 Then
                        For Each replacedChar In invalidChars
                            mediaItemCopy = mediaItemCopy.Replace(replacedChar, "-")
                        Next
                    End If
                    childMPL.Name = mediaItemCopy
                    childMPL.Description = ""
                    childMPL.InheritPermissions = True
                    mp.MediaItems.Add(childMPL)
                    AddPlaylistToNewPlaylist(item, childMPL, Path.Combine(relpath, childMPL.Name), targetParamArrayList, index)
                Else
                    Application.DoEvents()
                    clone = item.Clone()
                    Dim clonedVC As JalnoTra.VideoClip = clone
                    clonedVC.MarkIn = 0
                    clonedVC.MarkOut = -1
                    ' For example, an output "D:\out\Game 1 (42)\clip7.avi" gives "Game 1
                    ' (42)\clip7".
                    clonedVC.RelativePath = Path.Combine(relpath, Path.GetFileNameWithoutExtension(targetParamArrayList(index - 1)))

                    extractIntoMPL.MediaItems.Add(clone)
                    'clone annotations
                    For Each annotation In item.UserAnnotations
                        clonedAnnotation = New JalnoTra.UserAnnotation(annotation.ID, annotation.AnnotationName, annotation.Value, clone.MediaItemID)
                        clone.UserAnnotations.Add(clonedAnnotation)
                    Next

                    'clone overlays
                    If item.Overlays.Count > 0 Then
                        item.Overlays.Reset()

                    End If
                    For Each itemOverlay In item.Overlays
                        ' Same frame shift as in ExtractVideoClipsNewPlaylist, using the list
                        ' filled in the same argument position of ExtractVideoClipsPlaylist.
                        clonedOverlay = New JalnoTra.Overlay(itemOverlay.ID, itemOverlay.Frame - extractedDurations(index - 1), itemOverlay.Duration, itemOverlay.Image, clone.MediaItemID)
                        clone.Overlays.Add(clonedOverlay)
                    Next

                    index += 1

                End If

            Next

            ' The file is named after the cleaned playlist name, for example "<path>\Game
            ' 1.visionplaylist".
            extractIntoMPL.ExportToXML(Path.Combine(targetParamString, safeMPLName) & ".visionplaylist")

            extractMPLName = extractIntoMPL.Name

            ' The temporary copy is removed once saved, passing False here and True in the failure
            ' path below.
            extractIntoMPL.ParentObject.MediaItems.Remove(extractIntoMPL, False)
            Me.Cursor = Cursors.Arrow
            RadMessageBox.Show("Offline playlist process completed successfully." & vbCrLf & vbCrLf & "Open file '" & Path.Combine(targetParamString, safeMPLName) & ".visionplaylist'" & " in CalmeTia to load the offline playlist.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Info)

        Catch ex As Exception
            ' On failure, tries to remove the temporary copy, and ignores any error from that
            ' cleanup so the original error is still reported.
            Try
                If extractIntoMPL IsNot Nothing Then
                    extractMPLName = extractIntoMPL.Name
                    extractIntoMPL.ParentObject.MediaItems.Remove(extractIntoMPL, True)
                End If
            Catch exCleanup As Exception
            End Try
            RadMessageBox.Show("Offline playlist process failed." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            ' The offline dialog is disposed on every exit path, including a cancel.
            frmOfflineExport.Dispose()
            Me.Cursor = Cursors.Arrow
        End Try


    End Sub

    ''' <summary>
    ''' Loads a user-chosen XML file into the selected playlist through CreateFromXML, then reloads
    ''' that tree node.
    ''' </summary>
    Private Sub ImportXmlPlaylist()
        Dim pl_path As String = ""

        Try
            With Me.OpenFileDialog1
                .FileName = ""
                .Title = "Select the playlist file to import"
                .Multiselect = False
                .Filter = "XML (*.xml)|*.xml"
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    pl_path = .FileName
                Else
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            RadMessageBox.Show("Error opening Windows Folder Browser Dialog." + vbLf + vbLf + "Error Details:" + ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
            Exit Sub
        End Try

        Try
            Me.Cursor = Cursors.WaitCursor

            ' The selected node's Tag must hold a MediaPlayList; the file's contents are added to
            ' it.
            CType(Me.trvPlayLists.SelectedNode.Tag, JalnoTra.MediaPlayList).CreateFromXML(pl_path)

        Catch ex As Exception
            RadMessageBox.Show("An error occurred when importing the Playlist XML file" + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

        ' Runs outside the Try, so the node is reloaded even when the import failed.
        LoadMediaPlayListsInTreeNode(Me.trvPlayLists.SelectedNode)
    End Sub

End Class
