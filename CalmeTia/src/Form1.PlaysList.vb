' Turns XML play nodes into list view rows and keeps each row's Play, with its deduplicated
' VideoClips, in the row's Tag. A background video search later returns its results through
' FinishedFindVideo, which moves onto the UI thread to swap in the updated Play and advance the
' progress bar. Clip navigation moves the shared curVideoClipIndex through the current Play's
' clips, skipping camera views whose checkbox is cleared. It then looks for the media file under
' each usable base path in gArrVideoBasePath and caches the hit in FullPath. Column clicks re-sort
' the list, except while either background worker is busy.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Xml.XPath
Imports System.ServiceModel
Imports System.Threading
Imports System.Management
Imports System.IO
Imports MXF
Imports FootballMXF
Imports System.Data.SqlClient
Imports AxCalroMexLib
Imports Microsoft.Win32.Registry
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Enterprise
Imports Microsoft.Office.Interop
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Game-level values come from the arguments and play-level values from the node's attributes.
    ''' GameKey and Season must be numeric, or CInt throws. The XmlAttributeCollection indexer
    ''' returns Nothing for a missing attribute, so each attribute read here must exist or .Value
    ''' fails.
    ''' </summary>
    Private Sub AddPlayToListview(ByVal oPlayNode As XmlNode, ByVal League As String, ByVal GameKey As String, ByVal HomeClubName As String, ByVal VisitClubName As String, ByVal HomeClubCode As String, ByVal VisitClubCode As String, ByVal Season As String, ByVal SeasonType As String, ByVal Week As String, ByVal GameDescription As String, ByVal dFramesPerSecondTVBroadcast As Double)
        Dim lvwItemPlay As ListViewItem
        Dim oTVBroadcastMediaItem As LocatorMediaItem
        Dim oPlay As New Play
        With oPlay
            .League = League
            .Gamekey = CInt(GameKey)
            .Season = CInt(Season)
            .SeasonType = SeasonType
            .Week = Week
            .HomeClubName = HomeClubName
            .VisitClubName = VisitClubName
            .HomeclubCode = HomeClubCode
            .VisitClubCode = VisitClubCode
            .PlayId = oPlayNode.Attributes("PlayId").Value
            .Quarter = oPlayNode.Attributes("Quarter").Value
            .ClockTime = oPlayNode.Attributes("ClockTime").Value
            .PossessionTeam = oPlayNode.Attributes("PossessionTeam").Value
            .Down = oPlayNode.Attributes("Down").Value
            .YardsToGo = oPlayNode.Attributes("YardsToGo").Value
            .YardLine = oPlayNode.Attributes("YardLine").Value
            .PlayDescription = oPlayNode.Attributes("PlayDescription").Value
            .Sequence = oPlayNode.Attributes("Sequence").Value
        End With
        ' The first column is padded to at least 19 characters. Longer descriptions are not cut.
        lvwItemPlay = lvwPlays.Items.Add(GameDescription.PadRight(19))
        With lvwItemPlay
            .SubItems.Add(oPlay.PlayId)
            ' A star in the third column marks a play whose PlayId is a key in mMarkHashTable.
            If mMarkHashTable.ContainsKey(oPlay.PlayId) = False Then
                .SubItems.Add("")
            Else
                .SubItems.Add("*")
            End If
            .SubItems.Add(oPlay.Quarter)
            .SubItems.Add(oPlay.ClockTime)
            .SubItems.Add(oPlay.PossessionTeam)
            ' A zero Down or YardsToGo shows as an empty cell, though the clip Name built below
            ' still prints the 0.
            If oPlay.Down = 0 Then
                .SubItems.Add("")
            Else
                .SubItems.Add(oPlay.Down)
            End If
            If oPlay.YardsToGo = 0 Then
                .SubItems.Add("")
            Else
                .SubItems.Add(oPlay.YardsToGo)
            End If
            .SubItems.Add(oPlay.YardLine)
            .SubItems.Add(oPlay.PlayDescription)
            ' The fixed-width mask zero-pads numbers: 42.5 becomes 000042.500000.
            .SubItems.Add(Format(oPlay.Sequence, "000000.000000"))
        End With
        'Now add the Playdetails data to a listitem object and add that object to the Play collection in our VideoClip class.
        Dim oVideoClip As VideoClip
        Dim oVideoClips As New VideoClips
        oTVBroadcastMediaItem = Nothing
        Dim playDetailListItem As XmlNode

        ' The -1 starting values mean the first valid clip cannot match as a duplicate unless its
        ' marks are -1.
        Dim lastMarkin As Long = -1
        Dim lastMarkout As Long = -1

        For Each playDetailListItem In oPlayNode.ChildNodes()
            ' Or does not short-circuit here, so both attributes are read. A blank in either one
            ' drops the clip.
            If playDetailListItem.Attributes("MarkInFrame").Value = "" Or playDetailListItem.Attributes("MarkOutFrame").Value = "" Then
                'Ignore this one...it has invalid data.
            Else
                ' Only the previously kept clip is compared, so a repeat is dropped only when it
                ' directly follows its twin. lastMarkin/lastMarkout hold the raw marks, before any
                ' TV broadcast shift.
                If playDetailListItem.Attributes("MarkInFrame").Value = lastMarkin And playDetailListItem.Attributes("MarkOutFrame").Value = lastMarkout Then
                    'Ignore this one....we have a duplicate record.
                Else
                    oVideoClip = New VideoClip
                    oVideoClip.Source = playDetailListItem.Attributes("Source").Value
                    ' InStr returns a position, so any ID containing TVBroadcast counts as nonzero
                    ' and True. A blank Source on such a clip becomes Network, which
                    ' GetNextVideoClip's NETWORK branch then matches.
                    If InStr(playDetailListItem.Attributes("ID").Value, "TVBroadcast") Then
                        If oVideoClip.Source = "" Then
                            oVideoClip.Source = "Network"
                        End If
                        ' Both marks are moved earlier by the same number of frames, so the clip
                        ' length stays the same. Example: 3 seconds at 29.97 fps is 89.91 frames,
                        ' so a mark of 10000 becomes 9910.09, which CLng rounds to 9910.
                        oVideoClip.MarkIn = CLng(playDetailListItem.Attributes("MarkInFrame").Value - (gSecondsBeforeBallsnap * dFramesPerSecondTVBroadcast))
                        oVideoClip.MarkOut = CLng(playDetailListItem.Attributes("MarkOutFrame").Value - (gSecondsBeforeBallsnap * dFramesPerSecondTVBroadcast))
                    Else
                        oVideoClip.MarkIn = playDetailListItem.Attributes("MarkInFrame").Value
                        oVideoClip.MarkOut = playDetailListItem.Attributes("MarkOutFrame").Value
                    End If

                    oVideoClip.Orientation = playDetailListItem.Attributes("Location").Value

                    lastMarkin = CLng(playDetailListItem.Attributes("MarkInFrame").Value)
                    lastMarkout = CLng(playDetailListItem.Attributes("MarkOutFrame").Value)
                    ' This assumes GetGame finds the game key. A media item that is not found
                    ' leaves FileName empty and so also RelativePath.
                    oTVBroadcastMediaItem = gLocatorGames.GetGame(oPlay.Gamekey).LocatorMediaItems.GetMediaItem(playDetailListItem.Attributes("ID").Value)
                    If Not oTVBroadcastMediaItem Is Nothing Then
                        oVideoClip.FileName = gLocatorGames.GetGame(oPlay.Gamekey).LocatorMediaItems.GetMediaItem(playDetailListItem.Attributes("ID").Value).FileName
                    Else
                        oVideoClip.FileName = ""
                    End If
                    oVideoClip.LocationMediaItemID = playDetailListItem.Attributes("ID").Value
                    ' Example: team AB, down 3, 7 to go, yard line AB 45 gives "AB 3-7 AB 45".
                    oVideoClip.Name = oPlay.PossessionTeam & " " & oPlay.Down & "-" & oPlay.YardsToGo & " " & oPlay.YardLine
                    oVideoClip.Description = oPlay.PlayDescription
                    If oVideoClip.FileName <> "" Then
                        ' A FileName that already has a folder is used as the relative path and
                        ' cut down to its bare name. A bare name is placed under
                        ' League\Season\SeasonType\Week\Home vs Visit. Example: L\2020\REG\1\Home
                        ' vs Away\clip.mxf.
                        If Path.GetDirectoryName(oVideoClip.FileName) <> "" Then
                            oVideoClip.RelativePath = oVideoClip.FileName
                            oVideoClip.FileName = Path.GetFileName(oVideoClip.FileName)
                        Else
                            oVideoClip.RelativePath = Path.Combine(oPlay.League + "\" + oPlay.Season.ToString + "\" + oPlay.SeasonType + "\" + oPlay.Week + "\" + oPlay.HomeClubName & " vs " & oPlay.VisitClubName, oVideoClip.FileName)
                        End If
                    Else
                        oVideoClip.RelativePath = ""
                    End If
                    ' FullPath stays empty until GetPlayViewDetails or GetVideoClipDetails finds
                    ' the file on disk.
                    oVideoClip.FullPath = ""
                    oVideoClips.Add(oVideoClip)
                End If
            End If
        Next
        oPlay.VideoClips = oVideoClips
        ' The row's Tag owns the Play. FinishedFindVideo later replaces it with the searched copy.
        lvwItemPlay.Tag = oPlay
    End Sub

    ''' <summary>
    ''' First checks the abort flag, then moves to the UI thread. There it copies the worker's Play
    ''' into the row at lvwPlayIndex and colours the row yellow when no video was found. An empty
    ''' list sets the abort flag, so later callbacks return at once. Any exception ends the call
    ''' silently.
    ''' </summary>
    Private Sub FinishedFindVideo(ByVal lvwPlayIndex As Integer, ByVal olvwItem As ListViewItem)
        Dim deleg As DelegateFinishedFindVideo
        Try
            'This function is called from a spawned thread.
            'Which is not allowed to access the GUI.
            If mFindVideoClass.bAbortFindVideo = True Then
                Exit Sub
            End If
            If Me.lvwPlays.InvokeRequired Then
                deleg = New DelegateFinishedFindVideo(AddressOf FinishedFindVideo)
                ' Invoke blocks the worker until this same method has run again on the UI thread
                ' with the same arguments.
                Me.Invoke(deleg, New Object() {lvwPlayIndex, olvwItem})
            Else
                If lvwPlays.Items.Count = 0 Then
                    mFindVideoClass.bAbortFindVideo = True
                    Me.panProgress.Visible = False
                    Me.panProgressLbl.Visible = False
                    Exit Sub
                End If
                lvwPlays.Items(lvwPlayIndex).Tag = olvwItem.Tag
                If DirectCast(lvwPlays.Items(lvwPlayIndex).Tag, Play).IsVideoFound = False Then
                    lvwPlays.Items(lvwPlayIndex).ForeColor = Color.Yellow
                End If
                ' Progress tracks the index of the latest callback. Example: index 9 sets the
                ' value to 10, and with Maximum 10 the bar and label hide.
                Me.panProgress.Value = lvwPlayIndex + 1
                If Me.panProgress.Value = Me.panProgress.Maximum Then
                    Me.panProgress.Visible = False
                    Me.panProgressLbl.Visible = False
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clicks are ignored while either worker is busy. In tablet mode, columns 0 and 9 cannot be
    ''' sorted.
    ''' </summary>
    Private Sub lvwPlays_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwPlays.ColumnClick
        Dim oComparer As New ListViewItemComparer(e.Column)
        Try
            If mFindVideoClass.bWorking = True Or mGetPlayGSISDataClass.bWorking = True Then Exit Sub
            If gTabletMode = True And (e.Column = 0 Or e.Column = 9) Then
                Exit Sub
            End If
            ' A second click on the same column sets the alternate sort and resets the tracker to
            ' -1, so a third click sorts normally again.
            If mSortedColPlayList = e.Column Then
                oComparer.m_bAltSort = True
                mSortedColPlayList = -1
            Else
                mSortedColPlayList = e.Column
            End If
            ' Assigning ListViewItemSorter makes the ListView sort straight away.
            lvwPlays.ListViewItemSorter = oComparer
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first clip, in list order, whose Source text appears inside View, ignoring case.
    ''' So Source Scoreboard and Source CoachScoreboard both match View CoachScoreboard. This need
    ''' not be the clip at curVideoClipIndex. Returns Nothing when no matching clip has a file on
    ''' disk.
    ''' </summary>
    Private Function GetPlayViewDetails(ByVal oPlay As Play, ByVal View As String) As VideoClip
        Dim oVideoClip As VideoClip
        For Each oVideoClip In oPlay.VideoClips
            If InStr(UCase(View), UCase(oVideoClip.Source)) Then
                ' A cached FullPath is only checked for existence. If that file is gone, the clip
                ' is skipped rather than searched for again.
                If oVideoClip.FullPath <> "" Then
                    'If the full path is populated then simply verify that the file exists
                    'Why are we looking for something if we already have it?
                    If File.Exists(oVideoClip.FullPath) Then
                        Return oVideoClip
                    Else
                        Continue For
                    End If
                Else
                    'Let's go search for the requested file.
                    Dim oVideoPath As VideoPath
                    For Each oVideoPath In gArrVideoBasePath
                        'If VideoPath is marked offline or disabled, skip to the next path
                        If oVideoPath.State = VideoPathState.Offline Or oVideoPath.State = VideoPathState.Disabled Then
                            'Not in use at this time, so let's move on.
                        Else
                            If oVideoClip.RelativePath <> "" Then
                                'See if the directory actually exists
                                Dim videoFolder As String = Path.Combine(oVideoPath.Path, Path.GetDirectoryName(oVideoClip.RelativePath))
                                If Directory.Exists(videoFolder) Then
                                    Dim mf As String
                                    Dim videos() As String
                                    ' GetExtension includes the dot, so length 3 means a
                                    ' two-letter extension. In that case clip.ts searches for
                                    ' clip.*, while clip.mxf searches for clip.mxf.*.
                                    If Path.GetExtension(oVideoClip.RelativePath).Length = 3 Then
                                        videos = Directory.GetFiles(videoFolder, Path.GetFileNameWithoutExtension(oVideoClip.RelativePath) & ".*")
                                    Else
                                        videos = Directory.GetFiles(videoFolder, Path.GetFileName(oVideoClip.RelativePath) & ".*")
                                    End If
                                    ' returnMediaFilePath picks one of the candidates. An empty
                                    ' result moves the search on to the next base path.
                                    mf = returnMediaFilePath(videos)
                                    If mf <> "" Then
                                        oVideoClip.FullPath = mf
                                        Return oVideoClip
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Uses the clip at curVideoClipIndex directly, with no Source matching and no cached FullPath
    ''' check. It then runs the same base-path search and stores the hit in FullPath.
    ''' </summary>
    Private Function GetVideoClipDetails(ByVal oPlay As Play) As VideoClip
        Dim oVideoClip As VideoClip
        oVideoClip = oPlay.VideoClips.Item(CInt(curVideoClipIndex))
        'Search for the passed VideoClip in the gArrVideoBasePath
        Dim oVideoPath As VideoPath
        For Each oVideoPath In gArrVideoBasePath
            'If VideoPath is marked offline or disabled, skip to the next path
            If oVideoPath.State = VideoPathState.Offline Or oVideoPath.State = VideoPathState.Disabled Then
            Else
                If oVideoClip.RelativePath <> "" Then
                    'See if the directory actually exists
                    Dim videoFolder As String = Path.Combine(oVideoPath.Path, Path.GetDirectoryName(oVideoClip.RelativePath))
                    If Directory.Exists(videoFolder) Then
                        Dim mf As String
                        Dim videos() As String
                        If Path.GetExtension(oVideoClip.RelativePath).Length = 3 Then
                            videos = Directory.GetFiles(videoFolder, Path.GetFileNameWithoutExtension(oVideoClip.RelativePath) & ".*")
                        Else
                            videos = Directory.GetFiles(videoFolder, Path.GetFileName(oVideoClip.RelativePath) & ".*")
                        End If
                        mf = returnMediaFilePath(videos)
                        If mf <> "" Then
                            oVideoClip.FullPath = mf
                            Return oVideoClip
                        End If
                    End If
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Scans forward from curVideoClipIndex and stops at the first clip whose view is enabled and
    ''' whose file is found. A clip whose Source is NONE is searched by its own path. Other sources
    ''' resolve through GetPlayViewDetails, which can return an earlier clip of the same view. If
    ''' nothing is found, the index ends one below where it started: a start of 2 leaves 1.
    ''' </summary>
    Private Function GetNextVideoClip(ByVal oPlay As Play) As VideoClip
        Dim oVideoClip As VideoClip
        Dim index As Short = curVideoClipIndex
        Dim returnClip As VideoClip = Nothing
        While curVideoClipIndex <= oPlay.VideoClips.Count - 1
            oVideoClip = oPlay.VideoClips.Item(curVideoClipIndex)
            ' Each view is accepted either in its exact Coach form or, ignoring case, in its short
            ' form.
            If (oVideoClip.Source = "CoachScoreboard" Or UCase(oVideoClip.Source) = "SCOREBOARD") And chkScoreboard.Checked = True Then
                returnClip = GetPlayViewDetails(oPlay, "CoachScoreboard")
            ElseIf (oVideoClip.Source = "CoachSideline" Or UCase(oVideoClip.Source) = "SIDELINE") And chkSideline.Checked = True Then
                returnClip = GetPlayViewDetails(oPlay, "CoachSideline")
            ElseIf (oVideoClip.Source = "CoachEndzone" Or UCase(oVideoClip.Source) = "ENDZONE") And chkEndzone.Checked = True Then
                returnClip = GetPlayViewDetails(oPlay, "CoachEndzone")
            ElseIf UCase(oVideoClip.Source) = "NETWORK" And chkNetwork.Checked = True Then
                returnClip = GetPlayViewDetails(oPlay, "Network")
            ElseIf UCase(oVideoClip.Source) = "NONE" Then
                returnClip = GetVideoClipDetails(oPlay)
            End If
            If Not returnClip Is Nothing Then
                Return returnClip
            End If
            curVideoClipIndex = curVideoClipIndex + 1
        End While
        'No video found
        curVideoClipIndex = index - 1
        Return Nothing
    End Function

    ''' <summary>
    ''' Mirrors GetNextVideoClip but scans backward to index 0. If nothing is found, the index ends
    ''' one above where it started: a start of 2 leaves 3. The starting index must be inside the
    ''' collection.
    ''' </summary>
    Private Function GetPrevVideoClip(ByVal oPlay As Play) As VideoClip
        Dim oVideoClip As VideoClip
        Dim index As Short = curVideoClipIndex
        Dim returnClip As VideoClip = Nothing
        While curVideoClipIndex >= 0
            oVideoClip = oPlay.VideoClips.Item(curVideoClipIndex)
            If (oVideoClip.Source = "CoachScoreboard" Or UCase(oVideoClip.Source) = "SCOREBOARD") And chkScoreboard.Checked = True Then
                returnClip = GetPlayViewDetails(oPlay, "CoachScoreboard")
            ElseIf (oVideoClip.Source = "CoachSideline" Or UCase(oVideoClip.Source) = "SIDELINE") And chkSideline.Checked = True Then
                returnClip = GetPlayViewDetails(oPlay, "CoachSideline")
            ElseIf (oVideoClip.Source = "CoachEndzone" Or UCase(oVideoClip.Source) = "ENDZONE") And chkEndzone.Checked = True Then
                returnClip = GetPlayViewDetails(oPlay, "CoachEndzone")
            ElseIf UCase(oVideoClip.Source) = "NETWORK" And chkNetwork.Checked = True Then
                returnClip = GetPlayViewDetails(oPlay, "Network")
            ElseIf UCase(oVideoClip.Source) = "NONE" Then
                returnClip = GetVideoClipDetails(oPlay)
            End If
            If Not returnClip Is Nothing Then
                Return returnClip
            End If
            curVideoClipIndex = curVideoClipIndex - 1
        End While
        'No video found
        curVideoClipIndex = index + 1
        Return Nothing
    End Function

    ''' <summary>
    ''' Zoom is only reapplied when the level differs from 1. Telestration is cleared only in the
    ''' Telestration and TrainingVideo states. The pause mode flag is always cleared.
    ''' </summary>
    Private Sub ResetZoomLevel()
        'Reset the zoom level
        If curZoomLevel <> 1 Then
            curZoomLevel = 1
            mPresentationMode.Zoom(1, 320, 240)
        End If
        If gAppState = eAppState.Telestration Or gAppState = eAppState.TrainingVideo Then
            ClearTelestration()
        End If
        mShuttleProPauseMode = False
    End Sub

    ''' <summary>
    ''' Joins the checked views with commas in a fixed order. For example, Sideline and TV Broadcast
    ''' checked gives "Sideline, TV Broadcast", and no checks give an empty string.
    ''' </summary>
    Private Function GetSelectedPlayShots() As String
        Dim curString As String = ""
        If chkScoreboard.Checked = True Then
            curString = IIf(curString = "", "Scoreboard", curString & ", Scoreboard")
        End If
        If chkSideline.Checked = True Then
            curString = IIf(curString = "", "Sideline", curString & ", Sideline")
        End If
        If chkEndzone.Checked = True Then
            curString = IIf(curString = "", "Endzone", curString & ", Endzone")
        End If
        If chkNetwork.Checked = True Then
            curString = IIf(curString = "", "TV Broadcast", curString & ", TV Broadcast")
        End If
        Return curString
    End Function

End Class
