' Takes the plays selected in lvwPlays offline, and extracts the clips of a playlist tree to disk.
' The Take Offline handler builds a temporary playlist under the user's "My Clipboard" system
' playlist, filtered by the four source checkboxes. It passes a folder named after that playlist
' and its item ID to ExtractVideoClipsAdHoc, exports the playlist as a .visionplaylist XML file,
' then removes the temporary playlist. ExtractVideoClipsPlaylist walks a playlist recursively, one
' subfolder per nested playlist, and splits each clip out of the first matching file under an
' available video base path. It relies on trvPlaylists, lvwPlaylistItems, panProgressLbl and the
' form-level progress counters.
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters
Imports System.Management
Imports System.IO.File
Imports System.Data.SqlClient
Imports System.IO
Imports System.ServiceModel
Imports System.Net.Mail
Imports System.Xml
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports System.Web
Imports System.Windows.Forms
Imports System.Security.Cryptography


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Form level declarations"

#End Region

#Region "Form utility routines"
    ''' <summary>
    ''' Counts only leaf items: a nested playlist adds its own leaf count, not itself. For example,
    ''' 2 clips plus a sub-playlist holding 3 clips gives 5. The playlist test compares the full
    ''' type name as a string, so a subclass of MediaPlayList would be counted as a leaf.
    ''' </summary>
    Private Function GetMediaItemCount(ByVal oMPL As JalnoTra.MediaPlayList) As Integer
        Dim i As Integer = 0
        For x As Integer = 0 To oMPL.MediaItems.Count - 1
            Dim m As JalnoTra.MediaItem = oMPL.MediaItems(x)
            If Not m.GetType().ToString = "JalnoTra.MediaPlayList" Then
                i += 1
            Else
                i += GetMediaItemCount(CType(m, JalnoTra.MediaPlayList))
            End If
        Next
        Return i
    End Function

    ''' <summary>
    ''' Returns Error_Extraction if an exception occurs or retErr is not Success at the end. It
    ''' returns Success_Some_Media_Files_Not_Found if any clip's media file was missing, and Success
    ''' otherwise. retErr is only written when a split fails, so the caller must pass it in as
    ''' Success. retErr and both ArrayLists are shared by reference with every nested call.
    ''' </summary>
    Private Function ExtractVideoClipsPlaylist(ByVal oMPL As JalnoTra.MediaPlayList, ByVal extractPath As String, ByRef arrFilenamePatternFields As System.Collections.ArrayList, ByRef arrExtractedFilenames As System.Collections.ArrayList, ByRef retErr As CalroMex.ErrorCode) As eExtractReturnCodes
        Dim strSearchPath As String
        Dim errCode As CalroMex.ErrorCode
        Dim i As Integer
        Dim x As Integer
        Dim lvwItem As System.Windows.Forms.ListViewItem
        Dim mItem As JalnoTra.MediaItem
        Dim oVideoClip As JalnoTra.VideoClip
        Dim eResult As eExtractReturnCodes
        Dim bSuccess As Boolean
        Dim arrFiles() As String
        Dim strOutputFilename As String
        Dim strMediaFile As String
        Dim strFoundFile As String
        Dim strOutputFile As String
        Dim strRelativePath As String
        Dim childNodes As System.Windows.Forms.TreeNodeCollection
        Dim parentNode As System.Windows.Forms.TreeNode
        Dim strFolderName As String

        Try
            ' i is the 1-based position among non-playlist items only; it indexes lvwPlaylistItems
            ' and feeds GenerateOutputFilename, while x walks all items.
            i = 1
            x = 0
            bSuccess = False
            strMediaFile = ""
            strSearchPath = ""
            strFoundFile = ""
            strOutputFile = ""
            eResult = eExtractReturnCodes.Success

            Me.CalroMex.ClearMedia()
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            panProgressLbl.Visible = True

            'Create output directory if not existing
            If Not IO.Directory.Exists(extractPath) Then
                IO.Directory.CreateDirectory(extractPath)
            End If

            For x = 0 To oMPL.MediaItems.Count - 1
                mItem = oMPL.MediaItems(x)
                If mItem.GetType().ToString = "JalnoTra.MediaPlayList" Then
                    'Select the child playlist node, extract it into a subfolder, then restore the selection
                    childNodes = trvPlaylists.SelectedNode.Nodes
                    trvPlaylists.SelectedNode.Expand()
                    parentNode = trvPlaylists.SelectedNode
                    For Each node As System.Windows.Forms.TreeNode In childNodes
                        ' A node whose Tag is not a MediaPlayList makes this cast throw, which
                        ' ends the whole walk through the Catch below.
                        If CType(node.Tag, JalnoTra.MediaPlayList).MediaItemID = mItem.MediaItemID Then
                            trvPlaylists.SelectedNode = node
                            node.EnsureVisible()
                            Exit For
                        End If
                    Next

                    ' Every character found in invalidChars becomes '-', so the playlist name can
                    ' be used as a subfolder name.
                    strFolderName = mItem.Name
                    If strFolderName.IndexOfAny(invalidChars) <> -1 Then
                        For Each c As Char In invalidChars
                            strFolderName = strFolderName.Replace(c, "-")
                        Next
                    End If

                    ' The nested return code is discarded; a failed split in the subtree reaches
                    ' this level only through retErr, and its filenames through
                    ' arrExtractedFilenames.
                    ExtractVideoClipsPlaylist(CType(mItem, JalnoTra.MediaPlayList), IO.Path.Combine(extractPath, strFolderName), arrFilenamePatternFields, arrExtractedFilenames, retErr)
                    trvPlaylists.SelectedNode = parentNode
                    ' The nested call's Finally hid the label, so it is shown again before this
                    ' level continues.
                    panProgressLbl.Visible = True
                Else
                    ' Rows of lvwPlaylistItems are taken to match the non-playlist items in order.
                    ' If there are fewer rows than clips, the index throws and the walk returns
                    ' Error_Extraction.
                    lvwItem = lvwPlaylistItems.Items(i - 1)
                    ' iCurrentExtractedItem is form-level and keeps counting across nested calls,
                    ' so the label shows a position in the whole extraction, not in this playlist.
                    panProgressLbl.Text = "Extracting item # " & iCurrentExtractedItem & " / " & iTotalExtractedCount
                    ' Lets the label repaint before the split, which blocks the UI thread.
                    System.Windows.Forms.Application.DoEvents()

                    oVideoClip = CType(mItem, JalnoTra.VideoClip)
                    strMediaFile = ""
                    strRelativePath = ""

                    'Find the media file in the first available video base path
                    For Each vp As VideoPath In gArrVideoBasePath
                        ' Base paths are tried in gArrVideoBasePath order and the first one that
                        ' yields a file wins. A clip with an empty RelativePath is never searched
                        ' and falls into the not-found branch.
                        If vp.State = VideoPathState.Offline Or vp.State = VideoPathState.Disabled Then
                            'Skip unavailable base paths
                        ElseIf oVideoClip.RelativePath <> "" Then
                            strRelativePath = oVideoClip.RelativePath
                            strSearchPath = IO.Path.Combine(vp.Path, IO.Path.GetDirectoryName(oVideoClip.RelativePath))
                            If IO.Directory.Exists(strSearchPath) Then
                                ' Any extension matches. For a RelativePath of "Game\Clip7.mp4",
                                ' the code looks for "Clip7.*" in vp.Path\Game, and
                                ' returnMediaFilePath chooses among the hits.
                                arrFiles = IO.Directory.GetFiles(strSearchPath, IO.Path.GetFileNameWithoutExtension(oVideoClip.RelativePath) & ".*")
                                strFoundFile = returnMediaFilePath(arrFiles)
                                If strFoundFile <> "" Then
                                    strMediaFile = strFoundFile
                                    Exit For
                                End If
                            End If
                        End If
                    Next

                    If strMediaFile <> "" Then
                        ' The output name comes from the pattern fields plus the source file's
                        ' extension. It is recorded even when the file already exists.
                        strOutputFilename = GenerateOutputFilename(arrFilenamePatternFields, oMPL, lvwItem, i) & IO.Path.GetExtension(strMediaFile)
                        strOutputFile = IO.Path.Combine(extractPath, strOutputFilename)
                        arrExtractedFilenames.Add(strOutputFilename)
                        ' An existing output file is not split again and does not count as a
                        ' failure.
                        If Not IO.File.Exists(strOutputFile) Then
                            ' On failure, retErr keeps the most recent error code and later clips
                            ' are still processed.
                            bSuccess = Me.CalroMex.SplitMedia(strMediaFile, oVideoClip.MarkIn, oVideoClip.MarkOut, IO.Path.Combine(extractPath, GenerateOutputFilename(arrFilenamePatternFields, oMPL, lvwItem, i)) & IO.Path.GetExtension(strMediaFile), Global.CalroMex.SplitMediaMode.Normal, Nothing, Nothing, errCode)
                            If Not bSuccess Then
                                retErr = errCode
                            End If
                        End If
                    Else
                        ' A clip with no media still gets a name, using the extension of its
                        ' RelativePath, so arrExtractedFilenames has one entry per clip; the
                        ' result is downgraded instead of failing.
                        strOutputFilename = GenerateOutputFilename(arrFilenamePatternFields, oMPL, lvwItem, i) & IO.Path.GetExtension(strRelativePath)
                        strOutputFile = IO.Path.Combine(extractPath, strOutputFilename)
                        arrExtractedFilenames.Add(strOutputFilename)
                        eResult = eExtractReturnCodes.Success_Some_Media_Files_Not_Found
                    End If

                    ' Both counters advance only for clips, never for nested playlists.
                    i += 1
                    iCurrentExtractedItem += 1
                End If
            Next

            If retErr <> Global.CalroMex.ErrorCode.Success Then
                Return eExtractReturnCodes.Error_Extraction
            End If
            Return eResult

        Catch ex As Exception
            ' An exception is reported only through the return value; retErr is left unchanged.
            Return eExtractReturnCodes.Error_Extraction
        Finally
            ' Runs at every recursion level, which is why the caller re-shows the label after each
            ' nested call.
            panProgressLbl.Text = ""
            panProgressLbl.Visible = False
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try
    End Function

#End Region

#Region "Playlist item click events"
    ''' <summary>
    ''' Order matters: the temporary playlist must be added to the clipboard before
    ''' strPlaylistPathRoot is built from its MediaItemID, and it is exported before it is removed.
    ''' Every exit after it is added either removes it or reaches the Catch, which tries to remove
    ''' it.
    ''' </summary>
    Private Sub cMnuPlayTakeOffline_Click(sender As System.Object, e As System.EventArgs) Handles cMnuPlayTakeOffline.Click
        Dim MediaLibrary As JalnoTra.MediaPlayList = Nothing
        Dim arrFilenamePatternFields As New System.Collections.ArrayList
        Dim frmOfflinePlaylist As New frmOfflinePlaylistAdHoc
        Dim myMPLRootClipboard As JalnoTra.MediaPlayList = Nothing
        Dim bFoundClipboard As Boolean = False
        Dim i As Integer = 1

        Try
            'Browse for output directory and filename
            Try
                ShowCursor()
                ' Exceptions from the dialog are swallowed, and the method then continues with
                ' whatever mFullPath and mFileName hold.
                If frmOfflinePlaylist.ShowDialog(Me) = DialogResult.Cancel Then
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
            Dim strOutputPath As String = frmOfflinePlaylist.mFullPath
            Dim strPlaylistName As String = RemoveInvalidFileNameChars(frmOfflinePlaylist.mFileName)

            'Build list of video types {scorebard, sideline, endzone, network}
            arrFilenamePatternFields.Add(0)
            arrFilenamePatternFields.Add(3)
            arrFilenamePatternFields.Add(2)

            'Create ad-hoc media library "virtual playlist" to add ad-hoc video clips to.
            'Once this is done, we can simply call ExportToXML(path & filename).
            MediaLibrary = New JalnoTra.MediaPlayList()
            ' The playlist manager is created on first use.
            If gMPLManager Is Nothing Then InitializePlaylistManager()
            Dim gMPLManagerObject As JalnoTra.MediaPlayList = gMPLManager.GetMediaPlaylist(gMPLManager.CurrentUser.RootMediaItemID)
            ' myMPLRootClipboard is the loop variable itself, so after Exit For it still holds the
            ' matched clipboard. Each root item is treated as a MediaPlayList, so any other item
            ' type throws into the Catch. If no clipboard is found, the method exits with no
            ' message.
            For Each myMPLRootClipboard In gMPLManagerObject.MediaItems
                If myMPLRootClipboard.Name = "My Clipboard" And myMPLRootClipboard.IsSystemPlaylist Then
                    bFoundClipboard = True
                    Exit For
                End If
            Next
            If bFoundClipboard = False Then Exit Sub

            'To generate a unique ID here, create a temporary media playlist and then remove it at the end of this routine
            MediaLibrary = New JalnoTra.MediaPlayList()
            MediaLibrary.InheritPermissions = True
            MediaLibrary.Name = strPlaylistName
            MediaLibrary.Description = ""
            myMPLRootClipboard.MediaItems.Add(MediaLibrary)

            panProgressLbl.Visible = True
            panProgressLbl.Text = "Creating temporary playlist..."
            System.Windows.Forms.Application.DoEvents()

            'The media library ad-hoc object we created has an ID; now build the output path using this
            Dim strPlaylistPathRoot As String = strPlaylistName & " (" & MediaLibrary.MediaItemID & ")"

            'Generate list of JalnoTra.VideoClip objects based on filters
            'Per Spec: At a minimum the selection would need to have at least one video type (s, s, e, n) checked...otherwise nothing will take offline

            'First, get a count of checked boxes
            Dim iCheckCount As Integer = 0
            If chkScoreboard.Checked Then iCheckCount += 1
            If chkSideline.Checked Then iCheckCount += 1
            If chkEndzone.Checked Then iCheckCount += 1
            If chkNetwork.Checked Then iCheckCount += 1
            ' With no checkbox ticked, the temporary playlist is removed and nothing is taken
            ' offline. This also applies to plays without a game key, even though their clips
            ' ignore the checkboxes.
            If iCheckCount = 0 Then
                MediaLibrary.ParentObject.MediaItems.Remove(MediaLibrary, False)
                Exit Sub
            End If

            'Loop through each selected Play in lvwPlays and add filtered video clips to the media library
            Dim iCount As Integer = lvwPlays.SelectedItems.Count
            Dim iTargetInterval As Integer = 0

            For Each lvwItem As System.Windows.Forms.ListViewItem In lvwPlays.SelectedItems
                Dim oPlay As Play = lvwItem.Tag
                iTargetInterval += 1

                'Update progress bar UI
                panProgressLbl.Text = String.Format("Adding playlist items: {0} of {1}", iTargetInterval, iCount)
                System.Windows.Forms.Application.DoEvents()

                'Play handling
                If oPlay.Gamekey <= 0 AndAlso oPlay.PlayId <= 0 Then
                    For Each vc As VideoClip In oPlay.VideoClips
                        Dim oMediaItemVc As New JalnoTra.VideoClip
                        oMediaItemVc.Name = vc.Name
                        oMediaItemVc.Description = If(vc.Description IsNot Nothing, vc.Description, "")
                        With oMediaItemVc
                            .MarkIn = 0
                            .MarkOut = -1
                            ' "CoachSideline" maps to SideLine explicitly. Other sources have
                            ' "Coach" stripped and must then exactly name a VideoSource member;
                            ' otherwise Enum.Parse throws into the Catch. A missing orientation
                            ' parses as "None".
                            If vc.Source = "CoachSideline" Then
                                .VideoSource = JalnoTra.VideoSource.SideLine
                            Else
                                .VideoSource = CType([Enum].Parse(GetType(JalnoTra.VideoSource), Strings.Replace(vc.Source, "Coach", "")), JalnoTra.VideoSource)
                            End If
                            .Orientation = CType([Enum].Parse(GetType(JalnoTra.Orientation), If(vc.Orientation IsNot Nothing, vc.Orientation, "None")), JalnoTra.Orientation)
                            ' i is one running counter across all plays, so names stay unique. For
                            ' example, i=3 and a clip named "Drive2" give "Red Zone
                            ' (4512)\3_Drive2".
                            .RelativePath = strPlaylistPathRoot & "\" & i & "_" & vc.Name
                        End With
                        MediaLibrary.MediaItems.Add(oMediaItemVc)
                        i += 1
                    Next
                    Continue For
                End If

                'SCOREBOARD - Create temporary JalnoTra.Play and set essential descriptors
                If chkScoreboard.Checked Then
                    Dim oMediaItem As New JalnoTra.Play
                    oMediaItem.League = GetLeague(oPlay.League)
                    oMediaItem.GameKey = oPlay.Gamekey
                    oMediaItem.PlayID = oPlay.PlayId
                    oMediaItem.Name = oPlay.ToString
                    oMediaItem.Description = If(oPlay.PlayDescription IsNot Nothing, oPlay.PlayDescription, "")
                    With oMediaItem
                        .VideoSource = JalnoTra.VideoSource.ScoreBoard
                        .MarkOut = -1
                        .RelativePath = strPlaylistPathRoot & "\" & i & "_" & oPlay.Gamekey & "_" & oPlay.PlayId & "_Scoreboard"
                    End With
                    MediaLibrary.MediaItems.Add(oMediaItem)
                    i += 1
                End If

                'SIDELINE - Create temporary JalnoTra.Play and set essential descriptors
                If chkSideline.Checked Then
                    Dim oMediaItem As New JalnoTra.Play
                    oMediaItem.League = GetLeague(oPlay.League)
                    oMediaItem.GameKey = oPlay.Gamekey
                    oMediaItem.PlayID = oPlay.PlayId
                    oMediaItem.Name = oPlay.ToString
                    oMediaItem.Description = If(oPlay.PlayDescription IsNot Nothing, oPlay.PlayDescription, "")
                    With oMediaItem
                        .VideoSource = JalnoTra.VideoSource.SideLine
                        .MarkOut = -1
                        .RelativePath = strPlaylistPathRoot & "\" & i & "_" & oPlay.Gamekey & "_" & oPlay.PlayId & "_Sideline"
                    End With
                    MediaLibrary.MediaItems.Add(oMediaItem)
                    i += 1
                End If

                'ENDZONE - Create temporary JalnoTra.Play and set essential descriptors
                If chkEndzone.Checked Then
                    Dim oMediaItem As New JalnoTra.Play
                    oMediaItem.League = GetLeague(oPlay.League)
                    oMediaItem.GameKey = oPlay.Gamekey
                    oMediaItem.PlayID = oPlay.PlayId
                    oMediaItem.Name = oPlay.ToString
                    oMediaItem.Description = If(oPlay.PlayDescription IsNot Nothing, oPlay.PlayDescription, "")
                    With oMediaItem
                        .VideoSource = JalnoTra.VideoSource.EndZone
                        .MarkOut = -1
                        .RelativePath = strPlaylistPathRoot & "\" & i & "_" & oPlay.Gamekey & "_" & oPlay.PlayId & "_Endzone"
                    End With
                    MediaLibrary.MediaItems.Add(oMediaItem)
                    i += 1
                End If

                'NETWORK - Create temporary JalnoTra.Play and set essential descriptors
                If chkNetwork.Checked Then
                    Dim oMediaItem As New JalnoTra.Play
                    oMediaItem.League = GetLeague(oPlay.League)
                    oMediaItem.GameKey = oPlay.Gamekey
                    oMediaItem.PlayID = oPlay.PlayId
                    oMediaItem.Name = oPlay.ToString
                    oMediaItem.Description = If(oPlay.PlayDescription IsNot Nothing, oPlay.PlayDescription, "")
                    With oMediaItem
                        .VideoSource = JalnoTra.VideoSource.Network
                        .MarkOut = -1
                        .RelativePath = strPlaylistPathRoot & "\" & i & "_" & oPlay.Gamekey & "_" & oPlay.PlayId & "_Network"
                    End With
                    MediaLibrary.MediaItems.Add(oMediaItem)
                    i += 1
                End If
            Next

            'Pass to ExtractVideoClipsAdHoc()
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            'Create output directory if not existing
            If Not IO.Directory.Exists(IO.Path.Combine(strOutputPath, strPlaylistPathRoot)) Then
                IO.Directory.CreateDirectory(IO.Path.Combine(strOutputPath, strPlaylistPathRoot))
            End If

            '2) Call ExtractVideoClipsAdHoc() to resolve paths and extract in the appropriate directories
            panProgressLbl.Text = String.Format("Extracting video clips...", i, iCount)
            System.Windows.Forms.Application.DoEvents()
            ' The folder passed here is the same playlist-root folder that the RelativePath values
            ' point to; the Extract Video Clips handler passes True instead of False.
            ExtractVideoClipsAdHoc(IO.Path.Combine(strOutputPath, strPlaylistPathRoot), False)

            '3) Save ad-hoc media library to output path.
            panProgressLbl.Text = String.Format("Generating .visionplaylist file...", i, iCount)
            System.Windows.Forms.Application.DoEvents()
            ' The XML file is named without the item ID, while its clip folder carries the ID.
            MediaLibrary.ExportToXML(IO.Path.Combine(strOutputPath, strPlaylistName) & ".visionplaylist")

            '5) Remove ad-hoc media library (non-committed to db)
            panProgressLbl.Text = String.Format("Removing temporary objects...", i, iCount)
            System.Windows.Forms.Application.DoEvents()
            ' Removal here passes False; the failure path in the Catch passes True.
            MediaLibrary.ParentObject.MediaItems.Remove(MediaLibrary, False)

            panProgressLbl.Text = String.Format("Take Offline Completed", i, iCount)
            System.Windows.Forms.Application.DoEvents()
            Me.Cursor = System.Windows.Forms.Cursors.Arrow

            '6) Alert user that the offline playlist package is ready and where to find the media playlist XML
            SYRITRAMessageBox.Messagebox.Show("Offline playlist process completed successfully." & ControlChars.CrLf & ControlChars.CrLf & "Open file '" & (IO.Path.Combine(strOutputPath, MediaLibrary.Name) & ".visionplaylist").ToString & "' in SYRITRA Vision to load the offline playlist.", gAppName, SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Information, "", SYRITRAMessageBox.Messagebox.MsgBoxStyle.Normal, Nothing)

        Catch ex As Exception
            ' Errors during cleanup are ignored so that the failure message is still shown.
            Try
                Dim MediaLibraryName As String = ""
                If MediaLibrary IsNot Nothing Then
                    MediaLibraryName = MediaLibrary.Name
                    MediaLibrary.ParentObject.MediaItems.Remove(MediaLibrary, True)
                End If
            Catch
            End Try
            SYRITRAMessageBox.Messagebox.Show("Offline playlist process failed." & ControlChars.CrLf & ControlChars.CrLf & ex.Message, gAppName, SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
            panProgressLbl.Text = ""
            panProgressLbl.Visible = False
            ' Finally also runs on the Exit Sub paths inside the Try, so the dialog is disposed on
            ' every path.
            frmOfflinePlaylist.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' The dialog is disposed on both the cancel path and the continue path; only a confirmed path
    ''' reaches ExtractVideoClipsAdHoc, with True as its second argument.
    ''' </summary>
    Private Sub cMnuPlayExtractVideoClips_Click(sender As System.Object, e As System.EventArgs) Handles cMnuPlayExtractVideoClips.Click
        Dim frmExtract As New frmExtractClips
        If frmExtract.ShowDialog(Me) = DialogResult.Cancel Then
            frmExtract.Dispose()
            Exit Sub
        End If
        Dim strOutputPath As String = frmExtract.mFullPath
        frmExtract.Dispose()
        ExtractVideoClipsAdHoc(strOutputPath, True)
    End Sub

#End Region

End Class
