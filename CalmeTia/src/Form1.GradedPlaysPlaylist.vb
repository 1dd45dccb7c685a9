' Builds a media playlist from the rows of an officiating search, one marker per video clip of
' each play. Rows are read in order and grouped by game key and play id. The first row of a play
' creates the play, looks up its video and adds a marker with Position, Grade and Comment
' annotations for each clip found. Later rows for the same play either add their grade to that
' play's markers or, when the foul differs, add a copy of each clip with its own annotations.
' Plays without video are listed to the user at the end.
#Region " Imports "

Imports System.Data.SqlClient
Imports JalnoTra
Imports MessageBox = NFLMessageBox.Messagebox

#End Region

Partial Public Class Form1

#Region " Subs "

#Region " Search "

    ''' <summary>
    ''' Reads every row from oReader, which must already be positioned before its first row. Rows
    ''' for one play must be adjacent, because a play is only detected as new when its game key or
    ''' play id differs from the previous row's. The new playlist is added to mMPLTargetOffSearch
    ''' before any rows are read.
    ''' </summary>
    Private Sub createPlaylistSearchGradedPlays(ByVal oReader As SqlDataReader)

        ' currentPlay holds the play built from the first row of the current group, and
        ' FindVideoForPlay fills in its clip list.
        Dim currentPlay As Play = Nothing
        Dim newClip As JalnoTra.VideoClip = Nothing
        Dim gamekey As String = ""
        Dim playid As String = ""
        Dim lastGamekey As String = ""
        ' capturePlay and lastGamekey hold the play id and game key of the group in progress. They
        ' start empty so the first row always begins a new play.
        Dim capturePlay As String = ""
        Dim newMarkerPlay As JalnoTra.Play = Nothing
        Dim newPlayAnnotation As UserAnnotation
        Dim countPlaysAdded As Integer = 0
        ' league is looked up once and assigned to every marker created in the loop.
        Dim league As JalnoTra.League = GetLeague("NFL")
        Dim findvideo As New FindVideoClass

        ' clips holds the markers for the play in progress only. Later rows of the same play
        ' update or copy these entries, and it is emptied when a new play begins.
        Dim clips As New ArrayList
        ' These three values record the foul on the last row that created or copied markers. A
        ' following row of the same play is treated as just another grade only when all three
        ' match.
        Dim foulCode As String = ""
        Dim foulClub As String = ""
        Dim foulPlayer As String = ""
        ' existingPlaysNoVideo collects one text line per play for which no clip had a relative
        ' path, and is shown in the final dialog.
        Dim existingPlaysNoVideo As New ArrayList
        Try

            ' Any video lookup still running is stopped before the loaded plays are cleared and a
            ' new search begins.
            Me.AbortFindVideo()

            ' remove any video loaded from the previous play
            ClearPlays()

            ' bBeganSearch is reset here before any rows are checked, so it is also cleared when
            ' the search returns nothing.
            bBeganSearch = False

            ' An empty result shows a message and exits before any playlist is created. The
            ' Finally block still resets the cursor and progress label.
            If oReader.HasRows = False Then
                MessageBox.Show("No plays match your search criteria. Please refine search and try again.", "No Plays Found", MessageBox.MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Me.panProgressLbl.Text = "Creating Playlist..."
            Me.panProgressLbl.Visible = True
            ' DoEvents lets the progress label repaint, since the rest of the work runs on the UI
            ' thread. The same call inside the loop keeps the play counter visible.
            System.Windows.Forms.Application.DoEvents()
            Me.Cursor = Cursors.WaitCursor

            'set up the Playlist target
            Dim playlistAlreadyExists As Boolean = False
            ' InheritPermissions is set before the playlist is added to the target folder.
            Dim newPlaylist As New MediaPlayList
            With newPlaylist
                .InheritPermissions = True
            End With
            ' The target's items are refreshed first so the duplicate-name check below sees the
            ' folder's current contents.
            Me.mMPLTargetOffSearch.MediaItems.Refresh()
            For Each it As MediaItem In Me.mMPLTargetOffSearch.MediaItems
                ' Only playlists are compared by name, so a non-playlist item with the same name
                ' does not force a rename.
                If it.GetType.ToString = "JalnoTra.MediaPlayList" Then
                    If it.Name = Me.txtPlaylistNameOffSearch.Text Then
                        playlistAlreadyExists = True
                        Exit For
                    End If
                End If
            Next
            ' If the name is taken, the current date and time are appended in the local format,
            ' for example "Name (" & DateTime.Now.ToString & ")". This gives a new name for each
            ' run.
            If Not playlistAlreadyExists Then
                newPlaylist.Name = Me.txtPlaylistNameOffSearch.Text
            Else
                ' Rename the playlist
                newPlaylist.Name = Me.txtPlaylistNameOffSearch.Text & " (" & DateTime.Now.ToString & ")"
            End If
            newPlaylist.Description = ""
            Me.mMPLTargetOffSearch.MediaItems.Add(newPlaylist)

            ' Each pass handles one of three cases. A row with a new game key or play id creates
            ' markers, a row with the same foul adds a grade, and a row with a different foul
            ' copies the play's clips.
            While oReader.Read

                countPlaysAdded = countPlaysAdded + 1
                Me.panProgressLbl.Text = "Adding play #" & countPlaysAdded & " to Playlist"
                System.Windows.Forms.Application.DoEvents()

                gamekey = oReader.Item("Gamekey")
                playid = oReader.Item("PlayId")

                ' The condition comes down to "play id or game key changed". The game key check is
                ' needed because play ids repeat across games.
                If playid <> capturePlay Or (playid = capturePlay And gamekey <> lastGamekey) Then
                    ' If currentPlay gets passed a fouling club and player, the FindVideoForPlay() will add it as a tag and if high profile, it'll then add a marker so it will show up on the timeline.
                    ' Therefore ONLY send foul info when there is an actual FOUL!
                    lastGamekey = gamekey
                    capturePlay = playid
                    ' IIf evaluates both branches, so the column is always read. The DBNull check
                    ' only chooses an empty string instead.
                    foulCode = IIf(IsDBNull(oReader("Foul_Code")) = False, oReader("Foul_Code"), "")
                    foulClub = IIf(IsDBNull(oReader("FoulClub")) = False, oReader("FoulClub"), "")
                    foulPlayer = IIf(IsDBNull(oReader("Playerid")) = False, oReader("Playerid"), "")

                    currentPlay = New Play
                    currentPlay.League = "NFL"
                    currentPlay.Gamekey = CInt(oReader("Gamekey"))
                    currentPlay.Season = CInt(oReader("Season"))
                    currentPlay.SeasonType = oReader("Season_Type")
                    ' Week is padded to two digits, so week 3 becomes "03". This padded value also
                    ' appears in the no-video report line.
                    currentPlay.Week = Format(CInt(oReader("Week")), "00")
                    currentPlay.HomeClubName = CStr(oReader("HomeClubName"))
                    currentPlay.VisitClubName = CStr(oReader("VisitClubName"))
                    currentPlay.HomeclubCode = CStr(oReader("HomeClub"))
                    currentPlay.VisitClubCode = CStr(oReader("VisitClub"))
                    currentPlay.PlayId = CInt(oReader("PlayId"))
                    currentPlay.Quarter = IIf(IsDBNull(oReader("Quarter")) = False, oReader("Quarter"), "")
                    currentPlay.ClockTime = IIf(IsDBNull(oReader("ClockTime")) = False, oReader("ClockTime"), "")
                    currentPlay.PossessionTeam = IIf(IsDBNull(oReader("PossessionTeam")) = False, oReader("PossessionTeam"), "")
                    ' A null Down or YardsToGo becomes 0, which later makes the marker's name
                    ' empty.
                    currentPlay.Down = IIf(IsDBNull(oReader("Down")) = False, oReader("Down"), 0)
                    currentPlay.YardsToGo = IIf(IsDBNull(oReader("YardsToGo")) = False, oReader("YardsToGo"), 0)
                    currentPlay.YardLine = IIf(IsDBNull(oReader("YardLine")) = False, oReader("YardLine"), "")
                    currentPlay.PlayDescription = IIf(IsDBNull(oReader("PlayDescription")) = False, oReader("PlayDescription"), "")
                    ' Sequence is written with six digits on each side of the point, so 12.5
                    ' becomes "000012.500000" and a null becomes "000000.000000".
                    currentPlay.Sequence = Format(CDbl(IIf(IsDBNull(oReader("Sequence")) = False, oReader("Sequence"), 0)), "000000.000000")
                    currentPlay.VideoClips = New VideoClips

                    ' The loop below reads currentPlay.VideoClips, which was just created empty,
                    ' so any clips come from this lookup. The search flag is set on the finder
                    ' before the call.
                    findvideo.bFindVideoForSearch = True
                    findvideo.FindVideoForPlay(currentPlay, "")

                    ' Markers from the previous play are dropped here, so grade and foul rows that
                    ' follow only change this play's markers.
                    clips.Clear()
                    Dim hasValidVideo As Boolean = False
                    For Each vc As VideoClip In currentPlay.VideoClips
                        ' Clips with an empty relative path are skipped. If every clip is skipped,
                        ' hasValidVideo stays False and the play goes into the no-video report.
                        If vc.RelativePath = "" Then
                        Else
                            hasValidVideo = True

                            newMarkerPlay = New JalnoTra.Play
                            newMarkerPlay.League = league
                            newMarkerPlay.GameKey = currentPlay.Gamekey
                            newMarkerPlay.PlayID = currentPlay.PlayId

                            ' The name is left empty when down or distance is 0. Otherwise it
                            ' reads team, down-distance and yard line, so team "AAA", down 3,
                            ' yards 7 and yard line "AAA 45" give "AAA 3-7 AAA 45".
                            If currentPlay.Down = 0 Or currentPlay.YardsToGo = 0 Then
                                newMarkerPlay.Name = ""
                            Else
                                newMarkerPlay.Name = currentPlay.PossessionTeam & " " & CInt(currentPlay.Down) & "-" & CInt(currentPlay.YardsToGo) & " " & currentPlay.YardLine
                            End If
                            newMarkerPlay.Description = currentPlay.PlayDescription

                            ' An orientation that matches none of the four strings leaves the
                            ' marker's orientation at its default.
                            If vc.Orientation = "North" Then
                                newMarkerPlay.Orientation = JalnoTra.Orientation.North
                            ElseIf vc.Orientation = "South" Then
                                newMarkerPlay.Orientation = JalnoTra.Orientation.South
                            ElseIf vc.Orientation = "East" Then
                                newMarkerPlay.Orientation = JalnoTra.Orientation.East
                            ElseIf vc.Orientation = "West" Then
                                newMarkerPlay.Orientation = JalnoTra.Orientation.West
                            End If
                            ' Sources match either the exact Coach-prefixed name or the short name
                            ' in any letter case. "Network" only has the case-insensitive form,
                            ' and unmatched sources leave VideoSource unset.
                            If vc.Source = "CoachScoreboard" Or UCase(vc.Source) = "SCOREBOARD" Then
                                newMarkerPlay.VideoSource = JalnoTra.VideoSource.Scoreboard
                            ElseIf vc.Source = "CoachSideline" Or UCase(vc.Source) = "SIDELINE" Then
                                newMarkerPlay.VideoSource = JalnoTra.VideoSource.SideLine
                            ElseIf vc.Source = "CoachEndzone" Or UCase(vc.Source) = "ENDZONE" Then
                                newMarkerPlay.VideoSource = JalnoTra.VideoSource.Endzone
                            ElseIf UCase(vc.Source) = "NETWORK" Then
                                newMarkerPlay.VideoSource = JalnoTra.VideoSource.Network
                            End If
                            newMarkerPlay.MarkIn = vc.MarkIn
                            newMarkerPlay.MarkOut = vc.MarkOut
                            newMarkerPlay.RelativePath = vc.RelativePath

                            ' The marker is added to the playlist before its annotations are
                            ' attached. The annotations reference its MediaItemID.
                            newPlaylist.MediaItems.Add(newMarkerPlay)

                            ' add the playType, foulType, clubcode, and player as the first annotation so we can sort on it.
                            ' the first item on the playlist should have the most plays including ALL the ppl.
                            Dim sPosAnn As String = ""
                            ' The text joins play type, foul code, fouling club, "#" plus jersey
                            ' number, player position and "(player) ", each separated by a space.
                            ' Null columns leave empty slots, so a null jersey still yields "# ".
                            sPosAnn = (IIf(IsDBNull(oReader("PlayType")) = False, oReader("PlayType"), "") & " " & _
                                       IIf(IsDBNull(oReader("Foul_Code")) = False, oReader("Foul_Code"), "") & " " & _
                                       IIf(IsDBNull(oReader("FoulClub")) = False, oReader("FoulClub"), "") & " " & _
                                       "#" & IIf(IsDBNull(oReader("jerseynumber")) = False, oReader("jerseynumber"), "") & " " & _
                                       IIf(IsDBNull(oReader("PlayerPosition")) = False, oReader("PlayerPosition"), "") & " " & _
                                       "(" & IIf(IsDBNull(oReader("Player")) = False, oReader("Player"), "") & ") ")

                            newPlayAnnotation = New UserAnnotation(0, "Position", sPosAnn, newMarkerPlay.MediaItemID)
                            newMarkerPlay.UserAnnotations.Add(newPlayAnnotation)

                            Dim sGradeAnn As String = ""
                            ' The grade reads "Position - Official " followed by one code. The
                            ' first flag equal to "Y" wins, checked in the order CC, PC, NC, IC,
                            ' IJ, IM, so position "R", official "X" and CC = "Y" give "R - X CC".
                            ' If no flag is set, only the trailing space remains.
                            sGradeAnn = IIf(IsDBNull(oReader("Position")) = False, oReader("Position"), "") & " - " & _
                                        IIf(IsDBNull(oReader("Official")) = False, oReader("Official"), "") & " "
                            If oReader.Item("CC") = "Y" Then
                                sGradeAnn = sGradeAnn & "CC"
                            ElseIf oReader.Item("PC") = "Y" Then
                                sGradeAnn = sGradeAnn & "PC"
                            ElseIf oReader.Item("NC") = "Y" Then
                                sGradeAnn = sGradeAnn & "NC"
                            ElseIf oReader.Item("IC") = "Y" Then
                                sGradeAnn = sGradeAnn & "IC"
                            ElseIf oReader.Item("IJ") = "Y" Then
                                sGradeAnn = sGradeAnn & "IJ"
                            ElseIf oReader.Item("IM") = "Y" Then
                                sGradeAnn = sGradeAnn & "IM"
                            End If
                            newPlayAnnotation = New UserAnnotation(0, "Grade", sGradeAnn, newMarkerPlay.MediaItemID)
                            newMarkerPlay.UserAnnotations.Add(newPlayAnnotation)

                            Dim sCommentAnn As String = ""
                            sCommentAnn = IIf(IsDBNull(oReader("Play_Remarks")) = False, oReader("Play_Remarks"), "")
                            newPlayAnnotation = New UserAnnotation(0, "Comment", sCommentAnn, newMarkerPlay.MediaItemID)
                            newMarkerPlay.UserAnnotations.Add(newPlayAnnotation)

                            ' Only markers with video are kept in clips, so a play with no video
                            ' leaves clips empty for its later rows.
                            clips.Add(newMarkerPlay)
                        End If
                    Next
                    If Not hasValidVideo Then
                        ' save a string to the existing plays with no vids array that include season, seasontype, week, and playid
                        existingPlaysNoVideo.Add(Microsoft.VisualBasic.Right(currentPlay.Season, 2) & "-" & currentPlay.SeasonType & "-" & currentPlay.Week & " " & currentPlay.VisitClubCode & "@" & currentPlay.HomeclubCode & " - PlayId: " & currentPlay.PlayId)
                    End If

                ElseIf foulCode = IIf(IsDBNull(oReader("Foul_Code")) = False, oReader("Foul_Code").ToString, "") And foulClub = IIf(IsDBNull(oReader("FoulClub")) = False, oReader("FoulClub").ToString, "") And foulPlayer = IIf(IsDBNull(oReader("Playerid")) = False, oReader("Playerid").ToString, "") Then
                    ' This is just a grade and we DO NOT want a new marker but to just update the position annotation (in this case just add the grade to the pos ann)
                    'add overall grade to position ann
                    Dim sGrade As String = ""
                    ' When the play had no video, extra grade rows are ignored.
                    If clips.Count = 0 Then
                    Else
                        ' I need to get the grade from the CURRENT Play Object not the last 'currentPlay' object since it changed
                        Dim newMarkerPlayA As MediaItem = clips.Item(clips.Count - 1)

                        Dim i As Int16
                        For i = 0 To newMarkerPlayA.UserAnnotations.Count - 1
                            newPlayAnnotation = newMarkerPlayA.UserAnnotations.Item(i)
                            If newPlayAnnotation.AnnotationName.ToString = "Grade" Then
                                sGrade = newPlayAnnotation.Value
                                Exit For
                            End If
                        Next

                        ' The row's grade is appended after a comma. "R - X CC" plus position "U",
                        ' official "Y" and IC gives "R - X CC, U - Y IC".
                        sGrade = sGrade & ", " & IIf(IsDBNull(oReader("Position")) = False, oReader("Position"), "") & " - " & _
                        IIf(IsDBNull(oReader("Official")) = False, oReader("Official"), "") & " "

                        If oReader.Item("CC") = "Y" Then
                            sGrade = sGrade & "CC"
                        ElseIf oReader.Item("PC") = "Y" Then
                            sGrade = sGrade & "PC"
                        ElseIf oReader.Item("NC") = "Y" Then
                            sGrade = sGrade & "NC"
                        ElseIf oReader.Item("IC") = "Y" Then
                            sGrade = sGrade & "IC"
                        ElseIf oReader.Item("IJ") = "Y" Then
                            sGrade = sGrade & "IJ"
                        ElseIf oReader.Item("IM") = "Y" Then
                            sGrade = sGrade & "IM"
                        End If

                        ' Every marker of the current play gets the combined grade, so all camera
                        ' angles of the play show the same list of grades.
                        For Each drv As MediaItem In clips
                            For j As Integer = 0 To drv.UserAnnotations.Count - 1
                                newPlayAnnotation = drv.UserAnnotations.Item(j)
                                If newPlayAnnotation.AnnotationName.ToString = "Grade" Then
                                    newPlayAnnotation.Value = sGrade
                                End If
                            Next
                        Next
                    End If
                Else
                    ' A different foul on the same play is recorded first, so later rows that
                    ' repeat this foul are treated as grades of it.
                    foulCode = IIf(IsDBNull(oReader("Foul_Code")) = False, oReader("Foul_Code"), "")
                    foulClub = IIf(IsDBNull(oReader("FoulClub")) = False, oReader("FoulClub"), "")
                    foulPlayer = IIf(IsDBNull(oReader("Playerid")) = False, oReader("Playerid"), "")
                    ' Each clip of the play is copied into a new VideoClip with the same name,
                    ' description, marks and path. The copy gets annotations from this row, so the
                    ' same footage appears once per distinct foul.
                    Dim clipsclone As New ArrayList
                    For Each clip As MediaItem In clips
                        newClip = New JalnoTra.VideoClip
                        newClip.Name = clip.Name
                        newClip.Description = clip.Description
                        newClip.MarkIn = CType(clip, JalnoTra.VideoClip).MarkIn
                        newClip.MarkOut = CType(clip, JalnoTra.VideoClip).MarkOut
                        newClip.RelativePath = CType(clip, JalnoTra.VideoClip).RelativePath

                        ' Copies are added to the same playlist after the earlier markers. The
                        ' originals keep their own annotations.
                        newPlaylist.MediaItems.Add(newClip)

                        ' add the playType, foulType, clubcode, and player as the first annotation so we can sort on it.
                        ' the first item on the playlist should have the most plays including ALL the ppl.
                        Dim sPosAnn As String = ""
                        sPosAnn = (IIf(IsDBNull(oReader("PlayType")) = False, oReader("PlayType"), "") & " " & _
                                   IIf(IsDBNull(oReader("Foul_Code")) = False, oReader("Foul_Code"), "") & " " & _
                                   IIf(IsDBNull(oReader("FoulClub")) = False, oReader("FoulClub"), "") & " " & _
                                   "#" & IIf(IsDBNull(oReader("jerseynumber")) = False, oReader("jerseynumber"), "") & " " & _
                                   IIf(IsDBNull(oReader("PlayerPosition")) = False, oReader("PlayerPosition"), "") & " " & _
                                   "(" & IIf(IsDBNull(oReader("Player")) = False, oReader("Player"), "") & ") ")

                        newPlayAnnotation = New UserAnnotation(0, "Position", sPosAnn, newClip.MediaItemID)
                        newClip.UserAnnotations.Add(newPlayAnnotation)

                        Dim sGradeAnn As String = ""
                        sGradeAnn = IIf(IsDBNull(oReader("Position")) = False, oReader("Position"), "") & " - " & _
                                    IIf(IsDBNull(oReader("Official")) = False, oReader("Official"), "") & " "
                        If oReader.Item("CC") = "Y" Then
                            sGradeAnn = sGradeAnn & "CC"
                        ElseIf oReader.Item("PC") = "Y" Then
                            sGradeAnn = sGradeAnn & "PC"
                        ElseIf oReader.Item("NC") = "Y" Then
                            sGradeAnn = sGradeAnn & "NC"
                        ElseIf oReader.Item("IC") = "Y" Then
                            sGradeAnn = sGradeAnn & "IC"
                        ElseIf oReader.Item("IJ") = "Y" Then
                            sGradeAnn = sGradeAnn & "IJ"
                        ElseIf oReader.Item("IM") = "Y" Then
                            sGradeAnn = sGradeAnn & "IM"
                        End If
                        newPlayAnnotation = New UserAnnotation(0, "Grade", sGradeAnn, newClip.MediaItemID)
                        newClip.UserAnnotations.Add(newPlayAnnotation)

                        Dim sCommentAnn As String = ""
                        sCommentAnn = IIf(IsDBNull(oReader("Play_Remarks")) = False, oReader("Play_Remarks"), "")
                        newPlayAnnotation = New UserAnnotation(0, "Comment", sCommentAnn, newClip.MediaItemID)
                        newClip.UserAnnotations.Add(newPlayAnnotation)

                        clipsclone.Add(newClip)
                    Next
                    ' clips is swapped for the copies, so later grade rows update the newest
                    ' foul's entries. The clone is taken before clipsclone is cleared, because
                    ' clearing that list would otherwise empty the new clips.
                    clips.Clear()
                    clips = clipsclone.Clone
                    clipsclone.Clear()
                    clipsclone = Nothing
                End If
            End While
            ' report back to the user of any plays with no video
            If existingPlaysNoVideo.Count > 0 Then
                ' The dialog names the playlist, lists every play left out for lack of video, and
                ' is disposed after it closes.
                Dim frm As New frmDonePlaylist
                frm.lblMessage.Text = "Done creating playlist '" & newPlaylist.Name & "'. However, the following plays were not added to the playlist because video was not found for them."
                For Each spl As String In existingPlaysNoVideo
                    frm.lstPlaysNotAdded.Items.Add(spl)
                Next
                frm.ShowDialog(Me)
                frm.Dispose()
            Else
                ' just a plain large playlist all in order of season, seasontype, week, playid
                MessageBox.Show("Done creating playlist '" & newPlaylist.Name & "'.", gAppName, MessageBox.MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            existingPlaysNoVideo.Clear()
            existingPlaysNoVideo = Nothing
            Exit Sub
        Catch ex As Exception
            ' Items already added to the target and the playlist before the error stay there. The
            ' exception is passed to the message box along with its message.
            MessageBox.Show("Error creating playlist from Officiating search results." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
            Exit Sub
        Finally
            ' The Finally block runs on every exit, including the early exit for an empty result
            ' and the exit after an error, so the wait cursor and progress label are always reset.
            Me.Cursor = Cursors.Arrow
            Me.panProgressLbl.Text = ""
            Me.panProgressLbl.Visible = False
        End Try
    End Sub
#End Region

#End Region

End Class
