' Extracts the selected playlist clips to a folder and lets the user edit a media item's name or
' description in place. ExtractVideoClipsMediaItems walks the selected rows, finds each clip's
' source file under the enabled video base paths, and then either copies the whole file or has
' mediaPlayer cut it between the clip's marks. The properties button and the context-menu item
' both open a modal attributes dialog for the first selected row. For inline edits, a TextBox over
' the list has KeyDown and LostFocus handlers. Enter and Escape both go through LostFocus, which
' writes the value, may copy it to neighbouring rows of the same play, and then removes the editor
' and shadowPanel.
Imports System.IO
Imports JalnoTra
Imports CalmeTia.TelerikHelpers
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements Models.ISubscriber

#Region "Declarations"
#End Region


#Region "Extract VideoClips and MediaItems"

    ''' <summary>
    ''' Returns Error_Extraction if a copy or split fails or anything throws. It returns
    ''' Success_Some_Media_Files_Not_Found if only some sources were missing, and Success otherwise.
    ''' arrExtractedFilenames gets one entry per selected row: the output name, or Nothing when no
    ''' source was found. retErr is written only on a failed copy or split. Because the result is
    ''' decided by comparing retErr with Success, a non-Success value passed in also gives
    ''' Error_Extraction.
    ''' </summary>
    Private Function ExtractVideoClipsMediaItems(ByVal oMPL As MediaPlayList, ByVal extractPath As String, ByRef arrFilenamePatternFields As ArrayList, ByRef arrExtractedFilenames As ArrayList, ByRef retErr As CalroMex.ErrorCode) As eExtractReturnCodes

        Dim errCode As CalroMex.ErrorCode
        Try

            Dim iItem As Integer = 0
            Dim iOutputFile As Integer = 1
            Dim successFlag As Boolean = False

            Dim videoFn As String = ""

            Dim oVideoClip As JalnoTra.VideoClip

            Dim srcVideoDirPath As String = ""
            Dim videoFileNames() As String = Nothing
            Dim matchingVideoFilename As String = ""

            Dim numItemsToExtract As Integer = rlvwPlaylistItems.SelectedItems.Count
            Dim retCode As eExtractReturnCodes = eExtractReturnCodes.Success

            mediaPlayer.ClearMedia()

            ' The wait cursor is shown for the whole extraction. DoEvents lets it repaint before
            ' the slow file work starts, and the Finally block restores the arrow.
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            For Each lvitem As ListViewDataItem In Me.rlvwPlaylistItems.SelectedItems

                Dim oMediaItem = CType(lvitem.Tag, MediaItem)

                ' iItem is the row's 1-based position in the whole list, not among the selected
                ' rows. For example, selected rows at indexes 0 and 4 give 1 and 5 to
                ' GenerateOutputFilename.
                iItem = lvitem.Index + 1
                Application.DoEvents()

                ' Every selected Tag is cast to VideoClip. Any other item type throws here, and
                ' the outer Catch turns that into Error_Extraction.
                oVideoClip = CType(oMediaItem, JalnoTra.VideoClip)

                'first, we need to find the source video filename
                videoFn = ""
                ' Base paths are tried in list order, skipping offline and disabled ones. The Exit
                ' For below means the first path with a matching file wins.
                For Each SrcVideoPath As VideoPath In gArrVideoBasePath
                    If Not (SrcVideoPath.State = VideoPathState.Offline Or SrcVideoPath.State = VideoPathState.Disabled) Then
                        'find the video (build path = localbasepath + relativepath)
                        If Not oVideoClip.RelativePath = "" Then
                            'NOTE: use System.IO.Path.GetDirectoryName since VideoClip.RelativePath contains the fileame
                            srcVideoDirPath = System.IO.Path.Combine(SrcVideoPath.Path, System.IO.Path.GetDirectoryName(oVideoClip.RelativePath))

                            ' fileParts is split from the file name including its extension, so
                            ' the fifth part holds the extension when there is one.
                            If System.IO.Directory.Exists(srcVideoDirPath) Then

                                Dim fileName = System.IO.Path.GetFileName(oVideoClip.RelativePath)
                                Dim fileParts = fileName.Split("_"c)

                                ' A name of five underscore-separated parts with two numeric
                                ' leading parts has its fifth part replaced by a wildcard, so any
                                ' variant of that last segment matches. For example,
                                ' "12_3_QB_RUN_HI.mp4" has the 4-character extension ".mp4", so
                                ' the full name is used and the search pattern becomes
                                ' "12_3_QB_RUN_*.*".
                                If fileParts.Count = 5 AndAlso IsNumeric(fileParts(0)) AndAlso IsNumeric(fileParts(1)) Then

                                    ' GetExtension includes the dot, so length 3 means a
                                    ' two-letter extension such as ".ts". Only then is the
                                    ' extension stripped before the pattern is built.
                                    If Path.GetExtension(oVideoClip.RelativePath).Length = 3 Then

                                        videoFileNames = System.IO.Directory.GetFiles(srcVideoDirPath, Path.GetFileNameWithoutExtension(oVideoClip.RelativePath).Replace(Path.GetFileNameWithoutExtension(oVideoClip.RelativePath).Split("_"c)(4), "*") + ".*")

                                    Else

                                        videoFileNames = System.IO.Directory.GetFiles(srcVideoDirPath, Path.GetFileName(oVideoClip.RelativePath).Replace(Path.GetFileName(oVideoClip.RelativePath).Split("_"c)(4), "*") + ".*")

                                    End If

                                Else
                                    ' Other names are searched by name plus ".*". For example,
                                    ' "clip.ts" becomes "clip.*", while "clip.mp4" becomes
                                    ' "clip.mp4.*", and a name with no extension becomes "clip.*".
                                    If IO.Path.GetExtension(oVideoClip.RelativePath).Length = 3 Then

                                        videoFileNames = System.IO.Directory.GetFiles(srcVideoDirPath, System.IO.Path.GetFileNameWithoutExtension(oVideoClip.RelativePath) + ".*")

                                    Else

                                        videoFileNames = System.IO.Directory.GetFiles(srcVideoDirPath, Path.GetFileName(oVideoClip.RelativePath) + ".*")

                                    End If

                                End If
                                ' returnMediaFilePath chooses among the candidates. An empty
                                ' result sends the search on to the next base path.
                                matchingVideoFilename = returnMediaFilePath(videoFileNames)
                                If Not matchingVideoFilename = "" Then
                                    videoFn = matchingVideoFilename
                                    Exit For
                                End If

                            End If
                        End If
                    End If

                Next

                Dim outputVideoFilename = ""

                If Not videoFn = "" Then

                    'generate the output video filename
                    outputVideoFilename = GenerateOutputFilename(arrFilenamePatternFields, oMPL, lvitem, iItem)

                    'set the extension
                    outputVideoFilename = outputVideoFilename & System.IO.Path.GetExtension(videoFn)

                    'is file already extracted? if so, don't bother doing it again
                    Dim srcVideoFilename = System.IO.Path.Combine(extractPath, outputVideoFilename)

                    'add the filename to the list of extracted files
                    arrExtractedFilenames.Add(outputVideoFilename)

                    If Not System.IO.File.Exists(srcVideoFilename) Then
                        ' MarkIn 0 with MarkOut -1 marks a clip that covers the whole source. Any
                        ' other pair of marks is cut out by SplitMedia.
                        If oVideoClip.MarkIn = 0 And oVideoClip.MarkOut = -1 Then
                            'no splitting required; copy video file to extract destination
                            Try
                                ' The destination is rebuilt from GenerateOutputFilename plus the
                                ' source extension, in the same way as outputVideoFilename above.
                                System.IO.File.Copy(videoFn, System.IO.Path.Combine(extractPath, GenerateOutputFilename(arrFilenamePatternFields, oMPL, lvitem, iItem)) & System.IO.Path.GetExtension(videoFn))
                                successFlag = True
                            Catch ex As Exception
                                successFlag = False
                            End Try
                        Else
                            ' SplitMedia gets the source, both marks and the destination path.
                            ' errCode goes in as the last argument and is copied to retErr if the
                            ' split reports failure.
                            successFlag = mediaPlayer.SplitMedia(videoFn, oVideoClip.MarkIn, oVideoClip.MarkOut, System.IO.Path.Combine(extractPath, GenerateOutputFilename(arrFilenamePatternFields, oMPL, lvitem, iItem)) & System.IO.Path.GetExtension(videoFn), 0, Nothing, Nothing, errCode)
                        End If

                        If Not successFlag Then
                            retErr = errCode
                        End If

                    End If
                Else
                    ' A missing source does not stop the loop; the other items are still
                    ' extracted. Nothing keeps the later names in step with the rows.
                    arrExtractedFilenames.Add(Nothing)
                    retCode = eExtractReturnCodes.Success_Some_Media_Files_Not_Found
                End If

                iOutputFile = iOutputFile + 1
            Next

            If Not retErr = CalroMex.ErrorCode.Success Then
                Return eExtractReturnCodes.Error_Extraction
            Else
                Return retCode
            End If

        Catch ex As Exception
            ' Any exception during the loop, including a bad cast or a file-system error, ends the
            ' whole extraction with Error_Extraction. Rows already processed keep their files and
            ' list entries.
            Return eExtractReturnCodes.Error_Extraction
        Finally
            Cursor = Cursors.Arrow
        End Try

    End Function

#End Region

#Region "MediaItem properties and editing"

    ''' <summary>
    ''' The context-menu item and the toolbar button share one handler, so both show the same
    ''' dialog.
    ''' </summary>
    Private Sub cMnuPropertiesMediaItem_Click(sender As Object, e As EventArgs) Handles cMnuPropertiesMediaItem.Click
        DoShowPropertiesMediaItem()
    End Sub
    Private Sub cbtnMediaItemProperties_Click(sender As Object, e As EventArgs) Handles cbtnMediaItemProperties.Click
        DoShowPropertiesMediaItem()
    End Sub

    Private Sub DoShowPropertiesMediaItem()

        Dim f As New frmMediaItemAttributes
        Try
            'only display properties for 1st selected item
            If rlvwPlaylistItems.SelectedItems.Count = 0 Then Exit Sub

            ' Only the first selected row is shown, even when several rows are selected.
            Dim oMediaItem As MediaItem = CType(rlvwPlaylistItems.SelectedItems(0).Tag, MediaItem)
            f.mMediaItem = oMediaItem

            ' The dialog is modal with this form as owner, so the list cannot change while it is
            ' open.
            f.ShowDialog(Me)
            f.Dispose()
        Catch ex As Exception
            RadMessageBox.Show("Error displaying media item properties. " & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Commits an inline name edit, whether from focus loss or from MediaItemName_KeyDown on Enter
    ''' or Escape. CheckIfNeedToUpdateAdjacentPlays decides the outcome. If it returns Nothing, the
    ''' item is left unchanged. Any value writes this row. Only True also copies the name to
    ''' neighbouring rows, forward when dnUp is set and backward when upDn is set.
    ''' </summary>
    Private Sub MediaItemName_LostFocus(sender As Object, e As EventArgs)

        'called when user tabs in out of name textbox to indicate that they are finished editing MediaItem.Name property

        Dim txtEdit As TextBox = DirectCast(sender, TextBox)
        Dim oLvitem As ListViewDataItem
        Dim upDn, dnUp As Boolean
        Dim clipGameKey As String = ""
        Dim clipPlayId As String = ""
        Try

            ' The handlers are detached first. The Finally block moves focus and disposes the
            ' TextBox, and without this the LostFocus handler could run again for the same edit.
            RemoveHandler txtEdit.LostFocus, AddressOf MediaItemName_LostFocus
            RemoveHandler txtEdit.KeyDown, AddressOf MediaItemName_KeyDown

            oLvitem = rlvwPlaylistItems.SelectedItems(0)
            If oLvitem Is Nothing Then Exit Sub

            Dim oNewMediaItem = CType(oLvitem.Tag, MediaItem)


            ' An unchanged name skips every update, but the Finally block still removes the
            ' editor.
            If Not oNewMediaItem.Name = txtEdit.Text Then

                Dim needToUpdatePropAtAdjacentPlays As Boolean? = CheckIfNeedToUpdateAdjacentPlays(oLvitem, "Name", upDn, dnUp)

                If needToUpdatePropAtAdjacentPlays.HasValue Then
                    oNewMediaItem.Name = txtEdit.Text
                    ' SubItems(4) is the list column that shows the name, so it is kept in step
                    ' with the model.
                    oLvitem.SubItems(4) = oNewMediaItem.Name
                End If

                If needToUpdatePropAtAdjacentPlays.GetValueOrDefault Then
                    ' Copying to neighbours needs the edited item to be a Play. Any other type
                    ' throws here, and the Catch reports the error.
                    Dim oPlay As JalnoTra.Play = CType(oNewMediaItem, JalnoTra.Play)

                    If dnUp Then
                        'set name of each video clip of subsequent plays for the same game key (stop once we hit a video clip with differing game key)
                        Dim lvi = oLvitem

                        ' Only rows directly after this one are changed. The walk stops at the
                        ' first row with a different game key or play ID, a clip whose file name
                        ' gives none, or another item type.
                        Do While lvi.Index + 1 < Me.rlvwPlaylistItems.Items.Count
                            lvi = Me.rlvwPlaylistItems.Items(lvi.Index + 1)
                            Dim nextMI = CType(lvi.Tag, MediaItem)
                            ' The exact runtime type name is compared, so a subclass of Play or
                            ' VideoClip falls to the final Else and ends the walk.
                            If nextMI.GetType.ToString = "JalnoTra.Play" Then
                                Dim nextPlay = CType(nextMI, JalnoTra.Play)
                                If oPlay.GameKey = nextPlay.GameKey And oPlay.PlayID = nextPlay.PlayID Then
                                    nextPlay.Name = txtEdit.Text
                                    lvi.SubItems(4) = nextPlay.Name
                                Else
                                    Exit Do
                                End If
                            ElseIf nextMI.GetType.ToString = "JalnoTra.VideoClip" Then
                                Dim nextPC = CType(nextMI, JalnoTra.VideoClip)

                                Dim fileName = System.IO.Path.GetFileName(nextPC.RelativePath)
                                Dim fileParts = fileName.Split("_")
                                If fileParts.Count = 5 AndAlso IsNumeric(fileParts(0)) AndAlso IsNumeric(fileParts(1)) Then

                                    ' A clip's game key and play ID come from the first two parts
                                    ' of its file name. For example, "12_3_QB_RUN_HI.mp4" gives
                                    ' "12" and "3", which must both match the edited play.
                                    clipGameKey = System.IO.Path.GetFileName(nextPC.RelativePath).Split("_")(0)
                                    clipPlayId = System.IO.Path.GetFileName(nextPC.RelativePath).Split("_")(1)
                                Else
                                    Exit Do
                                End If
                                If oPlay.GameKey = clipGameKey And oPlay.PlayID = clipPlayId Then
                                    nextPC.Name = txtEdit.Text
                                    lvi.SubItems(4) = nextPC.Name
                                Else
                                    Exit Do
                                End If
                            Else
                                Exit Do 'no more media items to update
                            End If
                        Loop
                    End If

                    ' The backward walk updates only Play rows with the same GameKey and PlayID.
                    ' The first row of another type or play stops it, so clips above are never
                    ' renamed.
                    If upDn Then

                        'now update each MediaItem name and Play.Name (stop once we hit a MediaItem with a differing game key)
                        Dim lvi = oLvitem
                        Do While lvi.Index - 1 >= 0
                            lvi = Me.rlvwPlaylistItems.Items(lvi.Index - 1)
                            Dim prevMI = CType(lvi.Tag, MediaItem)
                            If prevMI.GetType.ToString = "JalnoTra.Play" Then
                                Dim prevP = CType(prevMI, JalnoTra.Play)

                                If oPlay.GameKey = prevP.GameKey And oPlay.PlayID = prevP.PlayID Then
                                    prevP.Name = txtEdit.Text
                                    lvi.SubItems(4) = prevP.Name
                                Else
                                    Exit Do
                                End If
                            Else
                                Exit Do
                            End If
                        Loop

                    End If
                End If

            End If

        Catch ex As Exception
            RemoveHandler txtEdit.LostFocus, AddressOf MediaItemName_LostFocus
            RemoveHandler txtEdit.KeyDown, AddressOf MediaItemName_KeyDown
            ' The error is shown after the handlers are detached, so the message box taking focus
            ' cannot start another commit.
            RadMessageBox.Show("Error saving 'Name' value for media item. " & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            Try
                ' Teardown runs on every path. shadowPanel is removed and disposed, and the editor
                ' is found by the control Name "MediaItemName", so it must be created with that
                ' Name. Focus then returns to the list. Errors here are swallowed so that cleanup
                ' never shows a second message.
                Me.rlvwPlaylistItems.Controls.Remove(Me.shadowPanel)
                shadowPanel.Dispose()
                Me.rlvwPlaylistItems.Controls.Remove(Me.rlvwPlaylistItems.Controls("MediaItemName"))
                txtEdit.Dispose()
                Me.rlvwPlaylistItems.Focus()
            Catch ex As Exception

            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Enter commits the typed text. Escape calls TextBox.Undo, which reverts the last edit, and
    ''' then commits. If the reverted text equals the stored description, nothing is written.
    ''' SuppressKeyPress keeps the Escape key from reaching the control.
    ''' </summary>
    Private Sub MediaItemDescription_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            MediaItemDescription_LostFocus(sender, e)
        ElseIf e.KeyCode = Keys.Escape Then
            e.Handled = True
            e.SuppressKeyPress = True
            DirectCast(sender, TextBox).Undo()
            MediaItemDescription_LostFocus(sender, e)
        ElseIf e.Control And e.KeyCode = Keys.A Then
            DirectCast(sender, TextBox).SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors MediaItemName_LostFocus for the Description property. It writes column 5 and walks
    ''' neighbours by the same GameKey and PlayID rules.
    ''' </summary>
    Private Sub MediaItemDescription_LostFocus(sender As Object, e As EventArgs)

        'called when user tabs in out of name textbox to indicate that they are finished editing Play.Description property

        Dim txtEdit As TextBox = DirectCast(sender, TextBox)
        Dim oLvitem As ListViewDataItem
        Dim sNewDescription As String
        Dim upDn, dnUp As Boolean
        Dim clipGameKey As String = ""
        Dim clipPlayId As String = ""
        Try

            RemoveHandler txtEdit.LostFocus, AddressOf MediaItemDescription_LostFocus
            RemoveHandler txtEdit.KeyDown, AddressOf MediaItemDescription_KeyDown

            oLvitem = rlvwPlaylistItems.SelectedItems(0)
            If oLvitem Is Nothing Then Exit Sub

            Dim oNewMediaItem = CType(oLvitem.Tag, MediaItem)

            If Not oNewMediaItem.Description = txtEdit.Text Then

                ' The text is captured once, and this same value is written to the edited row and
                ' to every matching neighbour.
                sNewDescription = txtEdit.Text

                Dim needToUpdatePropAtAdjacentPlays As Boolean? = CheckIfNeedToUpdateAdjacentPlays(oLvitem, "Description", upDn, dnUp)

                If needToUpdatePropAtAdjacentPlays.HasValue Then
                    oNewMediaItem.Description = sNewDescription
                    oLvitem.SubItems(5) = oNewMediaItem.Description
                End If

                If needToUpdatePropAtAdjacentPlays.GetValueOrDefault Then

                    Dim oPlay As JalnoTra.Play = CType(oNewMediaItem, JalnoTra.Play)

                    If dnUp Then
                        'set field for each video clip of subsequent plays for the same game key (stop once we hit a video clip with differing game key)
                        Dim lvi = oLvitem
                        ' The forward walk stops at the first row belonging to another play, at a
                        ' clip whose file name lacks the five-part pattern, or at another item
                        ' type.
                        Do While lvi.Index + 1 < Me.rlvwPlaylistItems.Items.Count
                            lvi = Me.rlvwPlaylistItems.Items(lvi.Index + 1)
                            Dim nextMI = CType(lvi.Tag, MediaItem)

                            If nextMI.GetType.ToString = "JalnoTra.Play" Then
                                Dim nextPlay = CType(nextMI, JalnoTra.Play)
                                If oPlay.GameKey = nextPlay.GameKey And oPlay.PlayID = nextPlay.PlayID Then
                                    nextPlay.Description = sNewDescription
                                    lvi.SubItems(5) = nextPlay.Description
                                Else
                                    Exit Do
                                End If
                            ElseIf nextMI.GetType.ToString = "JalnoTra.VideoClip" Then
                                Dim nextPC = CType(nextMI, JalnoTra.VideoClip)

                                Dim fileName = System.IO.Path.GetFileName(nextPC.RelativePath)
                                Dim fileParts = fileName.Split("_"c)
                                If fileParts.Count = 5 AndAlso IsNumeric(fileParts(0)) AndAlso IsNumeric(fileParts(1)) Then

                                    ' The game key and play ID are taken from the clip's file
                                    ' name, as in the name edit. For example, "12_3_QB_RUN_HI.mp4"
                                    ' gives "12" and "3".
                                    clipGameKey = System.IO.Path.GetFileName(nextPC.RelativePath).Split("_")(0)
                                    clipPlayId = System.IO.Path.GetFileName(nextPC.RelativePath).Split("_")(1)
                                Else
                                    Exit Do
                                End If

                                If oPlay.GameKey = clipGameKey And oPlay.PlayID = clipPlayId Then
                                    nextPC.Description = sNewDescription
                                    lvi.SubItems(5) = nextPC.Description
                                Else
                                    Exit Do
                                End If
                            Else
                                Exit Do 'no more media items to update
                            End If

                        Loop
                    End If

                    If upDn Then

                        'now update each Play.Description (stop once we hit a Play with a differing Play.GameKey
                        Dim lvi = oLvitem
                        ' Walking backward touches only consecutive Play rows of the same play, so
                        ' clips above the edited row keep their descriptions.
                        Do While lvi.Index - 1 >= 0
                            lvi = Me.rlvwPlaylistItems.Items(lvi.Index - 1)
                            Dim prevMI = CType(lvi.Tag, MediaItem)

                            If prevMI.GetType.ToString = "JalnoTra.Play" Then
                                Dim prevP = CType(prevMI, JalnoTra.Play)

                                If oPlay.GameKey = prevP.GameKey And oPlay.PlayID = prevP.PlayID Then
                                    prevP.Description = sNewDescription
                                    lvi.SubItems(5) = prevP.Description
                                Else
                                    Exit Do
                                End If
                            Else
                                Exit Do
                            End If
                        Loop

                    End If
                End If

            End If


        Catch ex As Exception
            RemoveHandler txtEdit.LostFocus, AddressOf MediaItemDescription_LostFocus
            RemoveHandler txtEdit.KeyDown, AddressOf MediaItemDescription_KeyDown
            RadMessageBox.Show("Error saving 'Description' value for media item. " & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            Try
                ' The description editor is removed by its control Name "MediaItemDescription",
                ' after shadowPanel. Focus then returns to the list, and teardown errors are
                ' ignored.
                Me.rlvwPlaylistItems.Controls.Remove(Me.shadowPanel)
                shadowPanel.Dispose()
                Me.rlvwPlaylistItems.Controls.Remove(Me.rlvwPlaylistItems.Controls("MediaItemDescription"))
                txtEdit.Dispose()
                Me.rlvwPlaylistItems.Focus()
            Catch ex As Exception

            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Works the same way as MediaItemDescription_KeyDown: Enter commits, Escape undoes the last
    ''' edit and then commits, and Ctrl+A selects all text. Committing detaches both handlers, so a
    ''' later focus loss does not commit again.
    ''' </summary>
    Private Sub MediaItemName_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            MediaItemName_LostFocus(sender, e)
        ElseIf e.KeyCode = Keys.Escape Then
            e.Handled = True
            e.SuppressKeyPress = True
            DirectCast(sender, TextBox).Undo()
            MediaItemName_LostFocus(sender, e)
        ElseIf e.Control And e.KeyCode = Keys.A Then
            DirectCast(sender, TextBox).SelectAll()
        End If
    End Sub

#End Region

End Class
