' Selecting a single play resolves its video clip, builds the captions shown above and below the
' video, hands the file to mPresentationMode and restarts playback at the rate that was active
' before. The transport methods (VideoPlay, VideoFF, VideoStill and the rest) pass a rate to
' mPresentationMode.Play and record it in curPlayRate. The selection handler reads curPlayRate
' back, so moving to another play keeps the current speed or reverse direction. Handlers for
' mPresentationMode events check InvokeRequired and re-invoke themselves on the form before
' touching labels. SetTopBottomTextSize computes caption bands and sets gTopBottomSizeSet, and
' VideoFull toggles full screen after matching the chosen monitor to the monitors now attached.
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.IO
Imports System.Threading

Imports System.Drawing.Drawing2D
Imports CalmeTia.Telestration.TelestrationTools
Imports Telestration
Imports PivotStats
Imports SYRITRAMessageBox

Partial Public Class Form1

  Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region




  ''' <summary>
  ''' Thumbstick window that VideoFull shows or hides in tablet mode; declared WithEvents so its
  ''' events can be bound with Handles clauses.
  ''' </summary>
  Private WithEvents mFrmThumbstick As New frmThumbstick


#Region "Resize app window stuff"
#End Region

  Private Sub lvwPlays_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwPlays.SelectedIndexChanged
    Dim tvclip As VideoClip

    ' With several rows selected, only the status panel changes: it shows the count and is resized
    ' to fit the text, and no video is loaded.
    If lvwPlays.SelectedItems.Count > 1 Then
      panPlayCount.Text = "Item Count: " & lvwPlays.SelectedItems.Count
      panPlayCount.Width = TextRenderer.MeasureText(panPlayCount.Text, panPlayCount.Font).Width
    End If
    ' Only a single selection loads and plays a clip. For attendees the selection is cleared,
    ' which raises this event again with zero items and so does nothing more.
    If lvwPlays.SelectedItems.Count = 1 Then
      If mPresentationMode.IsAttendee Then
        'attendee cannot initiate play from telestration screen, 
        lvwPlays.SelectedItems.Clear()
        Exit Sub
      End If

      Dim tPlay As Play
      Dim bNext As Boolean
      Dim bFileWasLoaded As Boolean
      Dim tCurPlayRate As Double

      Dim sRowPos As String = ""
      Dim tPlayListDesc As String = ""

      Dim sPop As String
      sPop = ""
      Dim VideoClip As VideoClip = Nothing
      Dim sIndexFilePath As Form = Nothing

      Try
        ' The rate is captured before VideoStill sets curPlayRate to 0, so playback can resume at
        ' the same speed or direction once the new clip is loaded.
        tCurPlayRate = curPlayRate
        'Stop playback while making next selection
        VideoStill()

        ResetZoomLevel()


        ' A set curVideoClipIndexOverride picks a specific clip and makes the move backward (bNext
        ' False, so GetPrevVideoClip is used later); it is cleared once used. Without it, clip 0
        ' is used and stepping is forward.
        If curVideoClipIndexOverride <> Nothing Then
          bNext = False
          curVideoClipIndex = curVideoClipIndexOverride
          curVideoClipIndexOverride = Nothing
        Else
          bNext = True
          curVideoClipIndex = 0
        End If


        ' Each list item carries its Play object in Tag. PlayId is zero-padded to six digits here,
        ' e.g. 42 gives "000042".
        tPlay = lvwPlays.SelectedItems(0).Tag
        sRowPos = Format(tPlay.PlayId, "000000")
        Dim sGameKey As String = tPlay.Gamekey


        ' When the play's video has not been located yet, a new FindVideoClass searches for it,
        ' copying the search-mode flag from the shared finder. Vendor disks and MXF files skip the
        ' search, and any failure is swallowed.
        If tPlay.IsVideoFound = False And Not mPlayingVendorDisk And Not mPlayingMXFFile Then
          Try
            Cursor = Cursors.WaitCursor
            Dim tFindVideoClass As New FindVideoClass
            tFindVideoClass.bFindVideoForSearch = mFindVideoClass.bFindVideoForSearch
            tFindVideoClass.FindVideoForPlay(tPlay, "")
            tFindVideoClass = Nothing
          Catch ex As Exception
            'allow the play to be selected
          Finally
            Cursor = Cursors.Arrow
          End Try

        End If

        mPlayingFile = False
        lblVideoNotFound.Visible = False
        lblVideoNotFoundPath.Visible = False
        ' Vendor disks caption the play with its description only; the other cases below build a
        ' prefix that goes before the description.
        If mPlayingVendorDisk Then
          tPlayListDesc = tPlay.PlayDescription
          Me.lblTopText.Text = tPlayListDesc
        Else
          ' Outside MXF mode, a play whose Gamekey or PlayId is 0 or -1 is captioned with the
          ' clip's relative path. Otherwise a summary is built; e.g. PlayId 57, Quarter 2, clock
          ' 08:14, team NE, 3rd and 7, yard line "NE 35" gives "(57) - Q2 08:14  NE 3-7 NE 35". A
          ' purely numeric yard line is left out.
          If Not mPlayingMXFFile And (tPlay.Gamekey = 0 Or tPlay.PlayId = 0 Or tPlay.Gamekey = -1 Or tPlay.PlayId = -1) Then
            tPlayListDesc = tPlay.VideoClips(curVideoClipIndex).RelativePath
          Else
            If tPlay.PlayId <> 0 Then
              tPlayListDesc = "(" & tPlay.PlayId & ") - "
            End If

            If tPlay.Quarter <> 0 Then
              tPlayListDesc = tPlayListDesc & "Q" & CInt(tPlay.Quarter) & " " & tPlay.ClockTime & "  " & tPlay.PossessionTeam & " "
            End If

            If tPlay.Down <> 0 And tPlay.YardsToGo <> 0 Then
              tPlayListDesc = tPlayListDesc & CInt(tPlay.Down) & "-" & CInt(tPlay.YardsToGo)
            End If

            If tPlay.YardLine <> "" And Not IsNumeric(tPlay.YardLine) Then
              tPlayListDesc = tPlayListDesc & " " & tPlay.YardLine
            End If
          End If
          If tPlayListDesc <> "" Then
            Me.lblTopText.Text = tPlayListDesc & "   " & tPlay.PlayDescription
          Else
            Me.lblTopText.Text = tPlay.PlayDescription
          End If
        End If
        ' The current clip's annotations become the bottom caption; if the index is out of range,
        ' the exception is swallowed and sPop stays empty.
        Try
          tvclip = tPlay.VideoClips(curVideoClipIndex)
          sPop = tvclip.Annotations
        Catch ex As Exception

        End Try

        Me.lblBottomText.Text = sPop
        ' Captions are also passed to mPresentationMode so its display carries the same text as
        ' the form labels.
        mPresentationMode.SetTopText(lblTopText.Text)
        mPresentationMode.SetBottomText(lblBottomText.Text)
        ' Vendor disks use the first clip. A real PlayId (not 0 or -1), or any play while an MXF
        ' file is open, steps through clips with GetNextVideoClip or GetPrevVideoClip, falling
        ' back to an empty VideoClip. Remaining plays use the clip at curVideoClipIndex.
        If mPlayingVendorDisk Then
          tvclip = tPlay.VideoClips(0)
          VideoClip = tvclip
        ElseIf tPlay.PlayId <> 0 And tPlay.PlayId <> -1 Or mPlayingMXFFile Then
          If bNext Then
            VideoClip = GetNextVideoClip(tPlay)
          Else
            VideoClip = GetPrevVideoClip(tPlay)
          End If
          If VideoClip Is Nothing Then
            VideoClip = New VideoClip
          End If
        Else
          'With Hawkeye and from manual searches, the rlement path was already determined
          If tPlay.VideoClips(curVideoClipIndex).FullPath = "" Then
            'MXF created from without PlayID yet
            VideoClip = GetVideoClipDetails(tPlay)
            ' When no full path is stored, GetVideoClipDetails resolves one; if it returns
            ' Nothing, the clip's relative path is copied into FullPath.
            If VideoClip Is Nothing Then
              'video file may have been moved in either video or vision area causing difference
              VideoClip = tPlay.VideoClips(curVideoClipIndex)
              VideoClip.FullPath = VideoClip.RelativePath
            End If
          Else
            VideoClip = tPlay.VideoClips(curVideoClipIndex)
          End If
          ' File types with their own loaders end the handler here: .MXF, .VISIONPLAYLIST, and
          ' .MP4 files whose Source is not "None" and that have a file of the same name with a
          ' .xchange extension. UCase makes the extension test case-insensitive; an .MP4 without
          ' the .xchange file falls through to normal loading.
          If UCase(Path.GetExtension(VideoClip.FullPath)) = ".MXF" Then
            LoadMXFFile(VideoClip.FullPath)
            Exit Sub
          ElseIf UCase(Path.GetExtension(VideoClip.FullPath)) = ".MP4" And VideoClip.Source <> "None" Then 'Added 2/4/14; Jira NA-1984
            If System.IO.File.Exists(VideoClip.FullPath.Replace(Path.GetExtension(VideoClip.FullPath), ".xchange")) Then
              LoadMP4FileWithXchange(VideoClip.FullPath, VideoClip.FullPath.Replace(Path.GetExtension(VideoClip.FullPath), ".xchange"), VideoClip.RelativePath)
              Exit Sub
            End If
          ElseIf UCase(Path.GetExtension(VideoClip.FullPath)) = ".VISIONPLAYLIST" Then
            LoadVisionPlaylist(VideoClip.FullPath)
            Exit Sub
          End If

        End If

        ' A missing file shows the not-found overlay but still records this row in mIndexCurPlay,
        ' so the current-play index matches the selection.
        If Not File.Exists(VideoClip.FullPath) Then
          ShowVideoNotFound(VideoClip.FullPath, GetSelectedPlayShots())
          mIndexCurPlay = lvwPlays.SelectedIndices(0)
          Exit Sub
        End If

        ' If CheckForIndexFile leaves a form in sIndexFilePath, that form is closed after loading
        ' and again in Finally, each close wrapped in Try.
        CheckForIndexFile(VideoClip.FullPath, sIndexFilePath)

        ' A negative saved rate means reverse playback, so the clip goes through
        ' PlayFileMediaAtStart; otherwise it becomes mPresentationMode's current media.
        If tCurPlayRate < 0 Then
          PlayFileMediaAtStart(CalroMex.CurrentMedia, VideoClip)
        Else
          Dim tPrevCurrentMedia As String = CalroMex.CurrentMedia
          Me.Cursor = Cursors.WaitCursor
          ' Paths containing _TVBroadcast are tracked in gLoadedHDNetworkFile. Loading a different
          ' one unloads the previously tracked file only after the new load succeeds. Reselecting
          ' the tracked file goes through the plain load branch and leaves tracking unchanged.
          If InStr(VideoClip.FullPath, "_TVBroadcast") <> 0 And gLoadedHDNetworkFile <> VideoClip.FullPath Then
            bFileWasLoaded = mPresentationMode.SetCurrentMedia(VideoClip)
            If Not bFileWasLoaded Then
              displayMediaNotLoadedMessage()
            Else
              If gLoadedHDNetworkFile <> "" Then
                mPresentationMode.UnloadMedia(gLoadedHDNetworkFile)
              End If
              gLoadedHDNetworkFile = VideoClip.FullPath
            End If
          Else
            bFileWasLoaded = mPresentationMode.SetCurrentMedia(VideoClip)
            If Not bFileWasLoaded Then
              displayMediaNotLoadedMessage()
            End If
          End If
          ' The previous media is unloaded when it differs from the new file, is not empty and is
          ' not a _TVBroadcast file. Broadcast files are handled through gLoadedHDNetworkFile
          ' above.
          If tPrevCurrentMedia <> VideoClip.FullPath And InStr(tPrevCurrentMedia, "_TVBroadcast") = 0 And tPrevCurrentMedia <> "" Then
            mPresentationMode.UnloadMedia(tPrevCurrentMedia)
          End If
        End If

        Try
          If Not (sIndexFilePath Is Nothing) Then
            sIndexFilePath.Close()
          End If
        Catch ex As Exception

        End Try

        ' Caption bands depend on the video's aspect ratio, so SetTopBottomTextSize is called only
        ' when the width reported by CalroMex changes.
        If mPrevAspectRatioWidth <> CalroMex.VideoAspectRatioWidth Then
          SetTopBottomTextSize()
          mPrevAspectRatioWidth = CalroMex.VideoAspectRatioWidth
        End If
        ' The bottom caption is placed directly under the video control.
        lblBottomText.Location = New Point(CalroMex.Location.X, CalroMex.Location.Y + CalroMex.Height)
        lblBottomText.BringToFront()

        ' Playback resumes at the rate captured before VideoStill. A zero rate (paused, or nothing
        ' playing) uses the parameter of the configured "Play" action instead.
        If tCurPlayRate <> Nothing Then
          VideoPlay(tCurPlayRate)
        Else
          VideoPlay(gGetAction("Play").FuncParam)
        End If

        ' set a tooltip of the selected videos name on bottom text
        ToolTip1.SetToolTip(Me.lblBottomText, lblBottomText.Text)

        'update current play index
        mIndexCurPlay = lvwPlays.SelectedIndices(0)

        ' The position is 1-based, e.g. index 4 in a list of 20 reads "Play Count: 5 of 20".
        panPlayCount.Text = "Play Count: " & mIndexCurPlay + 1 & " of " & lvwPlays.Items.Count
        panPlayCount.Width = TextRenderer.MeasureText(panPlayCount.Text, panPlayCount.Font).Width

        ' A clip that came from a playlist carries its row in PlaylistIndex, with -1 meaning none.
        ' That row is selected, focused and scrolled into view if it still exists.
        If tvclip.PlaylistIndex <> -1 Then
          Dim iLoop As Integer
          iLoop = tvclip.PlaylistIndex
          If iLoop <= lvwPlaylistItems.Items.Count - 1 Then
            lvwPlaylistItems.SelectedItems.Clear()
            lvwPlaylistItems.Items(iLoop).Selected = True
            lvwPlaylistItems.Items(iLoop).Focused = True
            lvwPlaylistItems.Items(iLoop).EnsureVisible()
          End If
        End If
      Catch ex As System.AccessViolationException
        ' An access violation gets a message about video drivers; any other error shows its own
        ' message.
        SYRITRAMessageBox.Messagebox.Show("Error playing video." & vbLf & vbLf &
                                     "Your video driver is most likely out of date and causing this issue. Please go to your computer manufacturer's support site and download the latest video drivers for your machine.", gAppName,
                                     SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
      Catch ex As Exception
        SYRITRAMessageBox.Messagebox.Show("Error playing video." & vbLf & vbLf & ex.Message, gAppName, SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)

      Finally
        ' Finally runs on every exit, including the early Exit Sub returns above, so the cursor is
        ' always reset and the index form closed.
        Cursor = Cursors.Arrow
        If Not (sIndexFilePath Is Nothing) Then
          Try
            sIndexFilePath.Close()
          Catch ex As Exception
          End Try
        End If
      End Try
    End If

  End Sub

  ''' <summary>
  ''' Shown when SetCurrentMedia reports that the clip could not be loaded.
  ''' </summary>
  Private Sub displayMediaNotLoadedMessage()
    SYRITRAMessageBox.Messagebox.Show("The selected video was unable to load, it may not be ready for viewing yet.",
                                  gAppName,
                                  SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK,
                                  MessageBoxIcon.Information,
                                  "",
                                  SYRITRAMessageBox.Messagebox.MsgBoxStyle.Standard,
                                  Nothing)
  End Sub

  ''' <summary>
  ''' Covers the video area with the not-found label, sized and placed like CalroMex. A non-empty
  ''' file name is shown as is. An empty one means no clip was found, so the text says either that
  ''' no view checkbox is ticked or which views were searched. Tabs are collapsed and the video
  ''' control's media cleared.
  ''' </summary>
  Private Sub ShowVideoNotFound(ByVal sFileName As String, ByVal sViewNotFound As String)
    lblVideoNotFound.Location = CalroMex.Location
    lblVideoNotFound.Size = CalroMex.Size
    lblVideoNotFound.TextAlign = ContentAlignment.MiddleCenter
    If sFileName <> "" Then
      lblVideoNotFoundPath.Text = sFileName
    Else
      If Not chkScoreboard.Checked And Not chkSideline.Checked And Not chkEndzone.Checked And Not chkNetwork.Checked Then
        lblVideoNotFoundPath.Text = "No views were selected from the 'Video Selection' checkboxes"
      Else
        lblVideoNotFoundPath.Text = "No video was found for views: '" & sViewNotFound & "'"
      End If
    End If
    CollapseTabs()
    lblVideoNotFound.Visible = True
    lblVideoNotFoundPath.Visible = True
    CalroMex.ClearMedia()
  End Sub

  ''' <summary>
  ''' When called off the UI thread, this re-enters itself through Invoke with the same argument;
  ''' the overlay then shows the relative path. Errors are swallowed.
  ''' </summary>
  Private Sub ShowVideoNotFoundAttendee(ByVal relPath As String) Handles mPresentationMode.videoNotFoundEvent
    Try
      If lblVideoNotFound.InvokeRequired Then
        Dim d As New DelegateShowVideoNotFoundAttendee(AddressOf ShowVideoNotFoundAttendee)
        Me.Invoke(d, New Object() {relPath})
      Else
        ShowVideoNotFound(relPath, "")
      End If
    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' Same marshalling pattern as ShowVideoNotFoundAttendee, with no argument.
  ''' </summary>
  Private Sub hideVideoNotFound() Handles mPresentationMode.hideVideoNotFound
    Try
      If lblVideoNotFound.InvokeRequired Then
        Dim d As New DelegateHideVideoNotFound(AddressOf hideVideoNotFound)
        Me.Invoke(d)
      Else
        lblVideoNotFound.Visible = False
        lblVideoNotFoundPath.Visible = False
      End If
    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' Keeps the form label and the CalroMex top text equal.
  ''' </summary>
  Private Sub updateTopText(ByVal text As String) Handles mPresentationMode.updateTopText
    Try
      If lblTopText.InvokeRequired Then
        Dim d As New DelegateUpdateTopText(AddressOf updateTopText)
        Me.Invoke(d, New Object() {text})
      Else
        lblTopText.Text = text
        CalroMex.TopText = text
      End If
    Catch ex As Exception

    End Try
  End Sub

  Private Sub updateBottomText(ByVal text As String) Handles mPresentationMode.updateBottomText
    Try
      If lblBottomText.InvokeRequired Then
        ' DelegateUpdateTopText is reused here; its one-String signature fits this method too.
        Dim d As New DelegateUpdateTopText(AddressOf updateBottomText)
        Me.Invoke(d, New Object() {text})
      Else
        lblBottomText.Text = text
        CalroMex.BottomText = text
      End If
    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' Runs SetTopBottomTextSize on the thread that owns CalroMex.
  ''' </summary>
  Private Sub SetTopBottomTextSizeEvent() Handles mPresentationMode.eSetTopBottomTextSize
    Try
      If CalroMex.InvokeRequired Then
        Dim d As New DelegateSetTopBottomTextSize(AddressOf SetTopBottomTextSizeEvent)
        Me.Invoke(d)
      Else
        SetTopBottomTextSize()
      End If
    Catch ex As Exception

    End Try
  End Sub

  Private Sub cboPlayType_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPlayType.SelectedValueChanged

    ' No reload happens with no game selected or with the entry at index 0 selected.
    If drpGames.SelectedItem Is Nothing Then Exit Sub
    If drpGames.SelectedIndex = 0 Then Exit Sub

    ' The wait cursor is shown only once page load has finished, but Finally restores the arrow in
    ' every case.
    If bFinishedPageLoad Then
      Cursor = Cursors.WaitCursor

    End If
    Try

      LoadPlays(CStr(CType(drpGames.SelectedItem, TextValuePair).mValue))

    Catch ex As Exception
      SYRITRAMessageBox.Messagebox.Show("Error loading play list of selected Game." & vbLf & vbLf & "Error Details:" & ex.Message, gAppName, SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
    Finally
      'hide hourglass mouse indicator
      Cursor = Cursors.Arrow
    End Try

  End Sub

  Private Sub CollapseTabs()
    ' Acts only when the tab control is wider than its collapsed width, so repeat calls do
    ' nothing. tabPlayViews grows and moves up by the same amount (118 in tablet mode, 102
    ' otherwise), which ExpandTabs reverses exactly.
    If TabControl1.Width > mTabWidthCollapsed Then
      TabControl1.Width = mTabWidthCollapsed
      TabControl1.Height = mTabHeightCollapsed

      tabPlayViews.SuspendLayout()
      tabPlayViews.Height += IIf(gTabletMode, 118, 102)
      tabPlayViews.Location = New Point(tabPlayViews.Location.X, tabPlayViews.Location.Y - IIf(gTabletMode, 118, 102))
      tabPlayViews.ResumeLayout()
      Application.DoEvents()
      ' Unless the Basic or Team tab is showing, the delete-media menu is hidden. A cursor left
      ' inside the shrunk tab control is moved to just below it, 30 pixels under its bottom edge.
      If Not TabControl1.SelectedTab.Equals(tabBasic) And Not TabControl1.SelectedTab.Equals(tabTeam) Then
        cMnuDelMediaItem.Hide()
        If TabControl1.ClientRectangle.Contains(TabControl1.PointToClient(Cursor.Position)) Then
          Cursor.Position = PointToScreen(New System.Drawing.Point(TabControl1.Width / 2, TabControl1.Height + 30))
        End If
      End If
    End If
  End Sub

  Private Sub ExpandTabs()
    Try
      ' Acts only at the collapsed width. It restores the full width and a taller height, then
      ' moves tabPlayViews back down by the same 118 or 102 that CollapseTabs used.
      If TabControl1.Width = mTabWidthCollapsed Then
        TabControl1.Width = tabPlayViews.Width
        If Not gTabletMode Then
          TabControl1.Height = mTabHeightCollapsed + 415
        Else
          ' Tablet height is collapsed + 420 - 87 - 32, i.e. 301 above collapsed, against 415
          ' otherwise.
          TabControl1.Height = mTabHeightCollapsed + 420 - 87 - 32 'JIRA NA-1330
        End If

        tabPlayViews.SuspendLayout()
        tabPlayViews.Height -= IIf(gTabletMode, 118, 102)
        tabPlayViews.Location = New Point(tabPlayViews.Location.X, tabPlayViews.Location.Y + IIf(gTabletMode, 118, 102))
        tabPlayViews.ResumeLayout()
        Application.DoEvents()

        'SYRITRARosterNote223
        closeRosterDialog()

        ' The roster dialog is closed, the presentation and telestration windows are raised, and
        ' the tab control is raised last so it ends on top.
        If Not mFormPresentation Is Nothing Then
          mFormPresentation.BringToFront()
        End If
        If Not ofrmTelestrationTools Is Nothing Then
          ofrmTelestrationTools.BringToFront()
        End If

        TabControl1.BringToFront()
        Application.DoEvents()
      End If
    Catch ex As Exception

    End Try
  End Sub
  Private Sub SaveCommentIfTagged()
    ' Only the change from enabled to disabled is made; a box that is already disabled is left
    ' alone.
    If txtNotes.Enabled Then
      txtNotes.Enabled = False  'This causes "SaveCommentToVideoClip" to get fire.
    End If
  End Sub

  ''' <summary>
  ''' Every transport method collapses the tabs, sends the rate to mPresentationMode.Play and stores
  ''' it in curPlayRate for the play-selection handler; most also commit a pending note first. A
  ''' negative rate is treated as reverse elsewhere in this file.
  ''' </summary>
  Public Sub VideoReverse(ByVal PlayRate As Double)
    CollapseTabs()
    SaveCommentIfTagged()

    mPresentationMode.Play(PlayRate)
    curPlayRate = PlayRate
  End Sub
  'rplay
  Public Sub VideoRPlay(ByVal PlayRate As Double)
    CollapseTabs()
    SaveCommentIfTagged()

    mPresentationMode.Play(PlayRate)
    curPlayRate = PlayRate
  End Sub
  'play
  Public Sub VideoPlay(ByVal PlayRate As Double)
    CollapseTabs()
    SaveCommentIfTagged()


    mPresentationMode.Play(PlayRate)
    curPlayRate = PlayRate
  End Sub
  Public Sub VideoFF(ByVal PlayRate As Double)
    CollapseTabs()
    SaveCommentIfTagged()

    mPresentationMode.Play(PlayRate)
    curPlayRate = PlayRate
  End Sub

  Public Sub VideoSloMo(ByVal PlayRate As Double)
    CollapseTabs()
    SaveCommentIfTagged()

    mPresentationMode.Play(PlayRate)
    curPlayRate = PlayRate
  End Sub
  'pause
  Public Sub VideoStill()
    ' Pause sends rate 0; unlike most transport methods, it does not call SaveCommentIfTagged.
    CollapseTabs()

    mPresentationMode.Play(0)
    curPlayRate = 0
  End Sub
  Public Sub VideoFrame(ByVal PlayRate As Double)
    CollapseTabs()
    SaveCommentIfTagged()

    ' Frame stepping moves CalroMex.Position forward by one before applying the rate;
    ' VideoRevFrame steps back by one.
    CalroMex.Position += 1
    mPresentationMode.Play(PlayRate)
    curPlayRate = PlayRate
  End Sub
  Public Sub VideoRevFrame(ByVal PlayRate As Double)
    CollapseTabs()
    SaveCommentIfTagged()

    CalroMex.Position -= 1
    mPresentationMode.Play(PlayRate)
    curPlayRate = PlayRate
  End Sub

  Public Sub VideoSlowReverse(ByVal PlayRate As Double)
    ' Like VideoStill, this skips SaveCommentIfTagged.
    CollapseTabs()

    mPresentationMode.Play(PlayRate)
    curPlayRate = PlayRate
  End Sub

  Private Sub SetTopBottomTextSize()
    Try

      ' Adjust top/bottom text based on setting of the 
      If gTopBottomSizeSet = True Then Exit Sub
      Dim header As Integer
      Dim tree As Integer
      ' Without aspect-ratio locking, both bands are fixed at 21.
      If Not mnuMaintainAspectRatio.Checked Then
        ' Keep these fixed sizes until tewl
        header = 21
        tree = 21
      Else
        Dim smallWidth As Double = 480
        Dim userAspectRatio As Double
        Dim videoAspectRatio As Double
        Dim displayWidth As Double
        Dim displayHeight As Double
        Dim borderX1 As Double
        Dim borderX2 As Double
        Dim borderY1 As Double
        Dim borderY2 As Double
        ' FullScreenMonitor is used as a 0-based index into Screen.AllScreens to read the target
        ' monitor's size.
        displayWidth = Screen.AllScreens(CInt(CalroMex.FullScreenMonitor)).Bounds.Width
        displayHeight = Screen.AllScreens(CInt(CalroMex.FullScreenMonitor)).Bounds.Height
        Dim largeWidth As Double = 640
        videoAspectRatio = largeWidth / smallWidth
        userAspectRatio = displayWidth / displayHeight
        ' A 4:3 picture (640/480) is fitted to that screen. A wider screen, e.g. 1920x1080, is
        ' pillarboxed: the picture uses the full height, both bands come out 0 and are raised to
        ' 21. A taller screen, e.g. 1280x1024, gets a picture height of 960, so header = 32 and
        ' tree = 1024 - 960 - 32 = 32.
        If userAspectRatio > videoAspectRatio Then
          borderY1 = 0
          borderY2 = displayHeight
          borderX1 = 1 / 2 * (displayWidth - displayHeight * videoAspectRatio)
          borderX2 = displayWidth - borderX1

        Else
          borderX1 = 0
          borderX2 = displayWidth
          borderY1 = 1 / 2 * (displayHeight - displayWidth / videoAspectRatio)
          borderY2 = displayHeight - borderY1
        End If
        header = (displayHeight - (borderY2 - borderY1)) / 2
        tree = displayHeight - (borderY2 - borderY1) - header
#Region "Manual adjustment for correction"
        If header < 21 Then
          header = 21
        End If
        If tree < 21 Then
          tree = 21
        End If
#End Region
      End If
      ' tree feeds TopSize and header feeds BottomSize, so each display menu zeroes its own band.
      If Not mnuDisplayTopText.Checked Then
        tree = 0
      End If
      If Not mnuDisplayBottomText.Checked Then
        header = 0
      End If
      CalroMex.TopSize = tree
      CalroMex.BottomSize = header
      ' mPresentationMode is told to update its own sizes after CalroMex has them.
      mPresentationMode.SetTopBottomTextSize()
      gTopBottomSizeSet = True
    Catch ex As Exception

    End Try
  End Sub

  Public Sub VideoFull()
    ' Does nothing when gFullScreenOnly is set; with the overlay on, focus first moves to the play
    ' list.
    If gFullScreenOnly Then Exit Sub
    If CalroMex.OverlayEnabled Then lvwPlays.Focus()
    'check monitors in case monitors were added or removed from system
    Try

      ' If the monitor count changed, the monitor menu is rebuilt as 1..N. It reselects the user's
      ' monitor, or else the last one, while mAppLoading is True; Finally clears the flag.
      If mNumMonitors <> Screen.AllScreens.Length Then
        CalroMex.FullScreen = True  'required to switch to full screen to make cursor hide work
        CalroMex.FullScreen = False
        mNumMonitors = Screen.AllScreens.Length
        panMonitors.Text = "Monitors: " & mNumMonitors
        'reload monitor list
        mnuDrpFullScreenMonitor.Items.Clear()
        For vLoop As Integer = 1 To mNumMonitors
          mnuDrpFullScreenMonitor.Items.Add(vLoop)
        Next
        mAppLoading = True
        Dim index As Integer = mnuDrpFullScreenMonitor.FindStringExact(mUserFullScreenMonitor)
        If index <> -1 Then
          mnuDrpFullScreenMonitor.SelectedIndex = index
        Else
          index = mnuDrpFullScreenMonitor.FindStringExact(mNumMonitors) '1713 - if user's monitor is removed, then default to last available monitor in user's system
          If index <> -1 Then
            mnuDrpFullScreenMonitor.SelectedIndex = index
          End If
        End If

      End If
    Catch ex As Exception

    Finally
      mAppLoading = False

    End Try
    ' mUserFullScreenMonitor is 1-based, as shown in the list, while FullScreenMonitor is 0-based.
    ' A chosen monitor beyond the current count falls back to the last monitor.
    If mNumMonitors < mUserFullScreenMonitor Then
      ' E.g. user monitor 3 with 2 attached sets FullScreenMonitor to 1, the second screen;
      ' otherwise it is set to the user's choice minus one only when different.
      CalroMex.FullScreenMonitor = mNumMonitors - 1
    Else 'if user's monitor is removed, then default to last available monitor in user's system - 1713
      If CalroMex.FullScreenMonitor <> mUserFullScreenMonitor - 1 Then
        CalroMex.FullScreenMonitor = mUserFullScreenMonitor - 1
      End If
    End If


    ' Leaving full screen in tablet mode hides the thumbstick. On a single monitor with
    ' mNeedToResizeApp set, the window goes to Normal and back to Maximized, and the flag is then
    ' cleared.
    If CalroMex.FullScreen = True Then
      If gTabletMode Then
        If mFrmThumbstick.Visible Then
          ShowThumbstick(False)
        End If
        If mNumMonitors = 1 And mNeedToResizeApp = True Then
          Me.WindowState = FormWindowState.Normal
          Me.WindowState = FormWindowState.Maximized
        End If
        mNeedToResizeApp = False
      End If
      CalroMex.FullScreen = False
    Else
      ' Entering full screen sizes the caption bands first. In tablet mode the thumbstick is then
      ' reshown when a controller position is set and gXBOX360Present is False.
      SetTopBottomTextSize()
      CalroMex.FullScreen = True
      If gTabletMode Then
        If mFrmThumbstick.Visible Then mFrmThumbstick.Hide()
        If gTabletModeControllerPosition <> eTabletModeControllerPositions.Off And gXBOX360Present = False Then
          ShowThumbstick(True)
        End If
      End If
    End If

    ' Focus goes back to the current play list control after either change.
    gCurPlayListControl.Focus()
  End Sub

End Class
