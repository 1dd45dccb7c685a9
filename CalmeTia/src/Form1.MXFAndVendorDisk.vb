' Loads plays into the lvwPlays list from an MXF file or from a vendor disk folder, and tags each
' row with a Play object whose VideoClips point into the media file. The MXF path gets its plays
' from MxfParser.Parse and Football.Parse. The vendor disk path reads clip offsets from
' locker\masterclip XML and points them at OMF media files. Both loaders reset the game and team
' dropdowns, clear the old plays and the sorter, then set the mPlayingMXFFile, mPlayingVendorDisk
' and mPlayingFile flags to record the source. The league, season, season-type and week combos
' cascade, each handler rebuilding the next one from folder names under the online video base
' paths. The rest handles list keys, mouse, clipboard copy and menu toggles saved to User.config.
Option Strict Off
Option Explicit On

Imports SYRITRA.MXF
Imports System.Xml
Imports System.IO
Imports System.Data.SqlClient
Imports NFLMessageBox
Imports System.Drawing.Drawing2D
Imports System.Text
Imports NFL.PowerPoint
Imports WMPLib
Imports NFL.OMF

Imports JalnoTra.Configuration

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The timer stops itself first, so each Start gives a single tick. It then leaves row 0
    ''' selected and focused. If the list is empty, Items(0) throws and the catch just stops the
    ''' timer again.
    ''' </summary>
    Private Sub mTimerExploreTabMP4File_Tick(sender As System.Object, e As System.EventArgs) Handles mTimerExploreTabMP4File.Tick
        Try
            mTimerExploreTabMP4File.Stop()
            If lvwPlays.SelectedItems.Count > 0 Then
                ' When the first selected row is not row 0, the selection is cleared before row 0
                ' is selected, so row 0 does not end up alongside another selected row.
                If lvwPlays.SelectedIndices(0) <> 0 Then
                    lvwPlays.SelectedItems.Clear()
                    lvwPlays.Refresh()
                End If
            End If
            lvwPlays.Items(0).Selected = True
            lvwPlays.Focus()
            lvwPlays.Items(0).Focused = True
        Catch ex As Exception
            mTimerExploreTabMP4File.Stop()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' The MXF file is parsed once, and each parsed play becomes one list row plus one Play tag. A
    ''' play's first two angles become clips that both point at the same file. When the file yields
    ''' no plays, the whole file is loaded as one clip and played.
    ''' </summary>
    Private Sub LoadMXFFile(sFileName As String)
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim parsedFile = MxfParser.Parse(sFileName)
            Dim plays = Football.Parse(parsedFile)
            If drpGames.Items.Count > 0 Then
                drpGames.SelectedIndex = 0
            End If
            If cboGamesTeam.Items.Count > 0 Then
                cboGamesTeam.SelectedIndex = 0
            End If
            lvwPlays.SelectedItems.Clear()
            ClearPlays()
            bBeganSearch = False

            ' The sorter is removed before rows are added, so the rows keep the parsed play order.
            lvwPlays.ListViewItemSorter = Nothing

            Dim li As ListViewItem
            For Each play As FootballPlay In plays
                Dim playobj As New Play
                playobj.IsVideoFound = True
                playobj.Sequence = play.PlaySequenceNumber ' assign play sequence to seq (play sequences should be sequential)
                playobj.Gamekey = play.GameUID
                ' PlayId and Sequence both take the play sequence number, so either one identifies
                ' the row.
                playobj.PlayId = play.PlaySequenceNumber
                playobj.Quarter = play.Quarter
                playobj.ClockTime = play.Time
                playobj.PossessionTeam = play.PossessionTeam
                playobj.Down = play.Down
                playobj.YardsToGo = play.YardsToGo
                ' CInt rounds to the nearest whole number, with halves going to even, so a yard
                ' line of 34.5 is stored as "34" and 35.5 as "36".
                playobj.YardLine = CStr(CInt(play.YardLine))
                playobj.HomeclubCode = play.HomeTeam
                playobj.VisitClubCode = play.VisitingTeam
                ' The row text is padded to at least 19 characters, so "ABC" gains 16 trailing
                ' spaces. Longer game names are left unchanged.
                li = lvwPlays.Items.Add(play.Game.PadRight(19))
                ' Fifteen cells are added in total, matching the vendor disk loader. Cells 1, 2
                ' and 9 stay blank here, and 3 to 8 hold quarter, time, possession, down, distance
                ' and yard line.
                li.SubItems.Add("")
                li.SubItems.Add("")
                li.SubItems.Add(play.Quarter)
                li.SubItems.Add(play.Time)
                li.SubItems.Add(play.PossessionTeam)
                li.SubItems.Add(play.Down)
                li.SubItems.Add(play.YardsToGo)
                li.SubItems.Add(CInt(play.YardLine).ToString)
                li.SubItems.Add("")
                ' Format(0, "000000.000000") yields the text "000000.000000", the same zero
                ' placeholder the vendor disk rows put in cell 10.
                li.SubItems.Add(Format(0, "000000.000000"))
                li.SubItems.Add("")
                li.SubItems.Add("")
                li.SubItems.Add("")
                li.SubItems.Add("")
                Dim oClips = New VideoClips
                ' Angles(0) becomes the sideline clip and Angles(1) the endzone clip; any further
                ' angles are ignored. Each mark has 1 added before Convert.ToInt64, so a MarkIn of
                ' 99 becomes 100.
                If play.Angles.Count > 0 Then
                    Dim oClip As New VideoClip
                    oClip.Source = "CoachSideline"
                    oClip.Location = "Sideline"
                    oClip.MarkIn = Convert.ToInt64(play.Angles(0).MarkIn + 1)
                    oClip.MarkOut = Convert.ToInt64(play.Angles(0).MarkOut + 1)
                    ' FileName keeps only the name part of sFileName, while FullPath keeps the
                    ' full path that was passed in.
                    oClip.FileName = Path.GetFileName(sFileName)
                    oClip.RelativePath = ""
                    oClip.FullPath = sFileName
                    oClips.Add(oClip)
                End If

                If play.Angles.Count > 1 Then
                    Dim oClip As New VideoClip
                    oClip.Source = "CoachEndzone"
                    oClip.Location = "Endzone"
                    oClip.MarkIn = Convert.ToInt64(play.Angles(1).MarkIn + 1)
                    oClip.MarkOut = Convert.ToInt64(play.Angles(1).MarkOut + 1)
                    oClip.FileName = Path.GetFileName(sFileName)
                    oClip.RelativePath = ""
                    oClip.FullPath = sFileName
                    oClips.Add(oClip)
                End If

                playobj.VideoClips = oClips

                li.Tag = playobj
            Next
            ' Exactly one source flag is left True, so the code reading these flags sees the MXF
            ' file as the current source.
            mPlayingMXFFile = True
            mPlayingVendorDisk = False
            mPlayingFile = False
            mTagAvailable = False
            If lvwPlays.Items.Count > 0 Then
                lvwPlays.Items(0).Selected = True
                lvwPlays.Focus()
                lvwPlays.Items(0).Focused = True
            Else
                ' With no plays in the file, the whole file is loaded as a single clip using marks
                ' 0 and -1, the same marks the DVD import uses. If SetCurrentMedia reports
                ' failure, a message is shown but playback is still requested.
                Dim oClip As New VideoClip
                oClip.FullPath = sFileName
                oClip.RelativePath = ""
                oClip.MarkIn = 0
                oClip.MarkOut = -1
                Dim bReturn = mPresentationMode.SetCurrentMedia(oClip) ' load media file into helper media player
                If bReturn = False Then
                    displayMediaNotLoadedMessage()
                End If
                VideoPlay(gGetAction("Play").FuncParam)
            End If
        Catch ex As Exception
            Messagebox.Show("Error loading MXF file '" & sFileName & "'." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            ' The Finally block restores the column width and the cursor whether loading succeeded
            ' or failed.
            ResizeLastColumn()
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' The vendor disk loader asks for the disk root and finds the master clip XML. Each marker
    ''' child of a MasterClip element becomes one row, running from its StartOff up to just before
    ''' the next marker's StartOff.
    ''' </summary>
    Private Sub mnuOpenVendorDisk_Click(sender As System.Object, e As System.EventArgs) Handles mnuOpenVendorDisk.Click
        Dim mastercliplocation As New XmlDocument
        Dim oXMLDOMXMLFile As XmlNode
        Dim oNodes As XmlNodeList
        Dim sString As String = ""
        Try
            ' Pausing the video is best effort; any error from VideoStill is ignored so the folder
            ' dialog still opens.
            VideoStill()
        Catch ex As Exception

        End Try
        Try
            With FolderBrowserDialog1
                .SelectedPath = ""
                .Description = "Select Vendor Disk"
                ShowCursor()
                If .ShowDialog(Me) = DialogResult.OK Then
                    sString = .SelectedPath
                    ' Adding a trailing backslash lets the relative paths below be appended
                    ' directly, so "E:\Disk" becomes "E:\Disk\", while a root such as "E:\" is
                    ' left as is.
                    If Microsoft.VisualBasic.Right(sString, 1) <> "\" Then
                        sString &= "\"
                    End If
                Else
                    Exit Sub
                End If

            End With
        Catch ex As Exception
            ' If the dialog throws, sString stays empty and the search below tries the relative
            ' locker path.
            Messagebox.Show("Error opening Windows Folder Browser Dialog! Please enter Vendor Disk path manually." & vbLf & vbLf & "Error Details:" & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
        End Try
        Try

            ' The primary XML is tried first, then the _backup copy. If neither exists, sPath is
            ' set back to the primary name for the warning, and the sub exits before anything is
            ' cleared.
            Dim sPath As String = sString & "locker\masterclip(SP).xml"
            If Not File.Exists(sPath) Then
                sPath = sString & "locker\masterclip(SP)_backup.xml"
                If Not File.Exists(sPath) Then
                    sPath = sString & "locker\masterclip(SP).xml"
                    Messagebox.Show("File '" & sPath & "' was not found! Please make sure you selected the root drive letter or path of the Vendor Disk.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
            End If

            lblVideoNotFound.Visible = False
            lblVideoNotFoundPath.Visible = False

            ' Existing media, plays and dropdown choices are only reset once an XML file has been
            ' found, so a wrong folder choice leaves the current list in place.
            AbortFindVideo()
            closeRosterDialog()

            Me.CalroMex.ClearMedia()
            If drpGames.Items.Count > 0 Then
                drpGames.SelectedIndex = 0
            End If
            If cboGamesTeam.Items.Count > 0 Then
                cboGamesTeam.SelectedIndex = 0
            End If
            lvwPlays.SelectedItems.Clear()
            ClearPlays()

            bBeganSearch = False

            lvwPlays.ListViewItemSorter = Nothing

            mastercliplocation.Load(sPath)
            ' Each MasterClip element supplies the Name, Duration and MediaFileBaseName
            ' attributes. The children of its first child node are the markers that carry
            ' StartOff.
            oNodes = mastercliplocation.GetElementsByTagName("MasterClip")
            For Each oXMLDOMXMLFile In oNodes
                If oXMLDOMXMLFile.Name = "MasterClip" Then
                    Dim megaclipname As String = oXMLDOMXMLFile.Attributes.GetNamedItem("Name").Value
                    ' With Option Strict Off, the Duration attribute text is converted to Long
                    ' implicitly. Text that is not a number throws to the outer catch.
                    Dim megaclipduration As Long = oXMLDOMXMLFile.Attributes.GetNamedItem("Duration").Value
                    For seq As Long = 0 To oXMLDOMXMLFile.ChildNodes(0).ChildNodes.Count - 1
                        Dim playobj As New Play
                        playobj.IsVideoFound = True
                        playobj.Sequence = Format(0, "000000.000000")
                        Dim li As ListViewItem = lvwPlays.Items.Add("")
                        li.SubItems.Add("")
                        li.SubItems.Add("")
                        li.SubItems.Add("")
                        li.SubItems.Add("")
                        li.SubItems.Add("")
                        li.SubItems.Add("")
                        li.SubItems.Add("")
                        li.SubItems.Add("")
                        ' Only the first row of each master clip carries the clip name. A clip
                        ' "Game1" with three markers gives the rows "1  -  Game1", "2" and "3".
                        If seq = 0 Then
                            li.SubItems.Add(seq + 1 & "  -  " & megaclipname)
                            playobj.PlayDescription = seq + 1 & "  -  " & megaclipname
                        Else
                            li.SubItems.Add(seq + 1)
                            playobj.PlayDescription = seq + 1
                        End If
                        li.SubItems.Add(Format(0, "000000.000000"))
                        li.SubItems.Add("")
                        li.SubItems.Add("")
                        li.SubItems.Add("")
                        li.SubItems.Add("")
                        Dim oClips = New VideoClips
                        Dim oClip As New VideoClip
                        oClip.Source = "CoachSideline"
                        oClip.Location = "Sideline"
                        ' For the last marker, ChildNodes(seq + 1) is Nothing, so reading its
                        ' attributes throws and MarkOut falls back to the clip duration. StartOffs
                        ' 0, 300 and 750 with Duration 1000 give the ranges 0–299, 300–749 and
                        ' 750–1000.
                        oClip.MarkIn = oXMLDOMXMLFile.ChildNodes(0).ChildNodes(seq).Attributes.GetNamedItem("StartOff").Value
                        Try
                            oClip.MarkOut = oXMLDOMXMLFile.ChildNodes(0).ChildNodes(seq + 1).Attributes.GetNamedItem("StartOff").Value - 1
                        Catch ex As Exception
                            oClip.MarkOut = megaclipduration
                        End Try
                        oClip.FileName = oXMLDOMXMLFile.Attributes.GetNamedItem("MediaFileBaseName").Value & ".omf"
                        oClip.RelativePath = ""
                        ' The media path is the disk root plus "OMFI MediaFiles\" plus the base
                        ' name and ".omf", so root "E:\" and base "ABC" give "E:\OMFI
                        ' MediaFiles\ABC.omf".
                        oClip.FullPath = sString & "OMFI MediaFiles\" & oXMLDOMXMLFile.Attributes.GetNamedItem("MediaFileBaseName").Value & ".omf"
                        oClips.Add(oClip)
                        playobj.VideoClips = oClips
                        li.Tag = playobj
                    Next
                End If
            Next oXMLDOMXMLFile
            mPlayingVendorDisk = True
            mPlayingFile = False
            mPlayingMXFFile = False
            ' When no markers were read, Items(0) throws and the catch below shows the vendor disk
            ' error.
            lvwPlays.Items(0).Selected = True
            lvwPlays.Focus()
            lvwPlays.Items(0).Focused = True
        Catch ex As Exception
            Messagebox.Show("Error opening vendor disk at path '" & sString & "'.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' The DVD import pauses the video and stops any video search, then shows frmImportDVD with the
    ''' helper player. On OK it clears the current media and plays, plays the imported file as one
    ''' clip, and puts the current media name in the bottom text.
    ''' </summary>
    Private Sub mnuImportDVD_Click(sender As System.Object, e As System.EventArgs) Handles mnuImportDVD.Click

        Try

            Me.Cursor = Cursors.WaitCursor
            ShowCursor()
            VideoStill()
            AbortFindVideo()

            If drpGames.Items.Count > 0 Then
                drpGames.SelectedIndex = 0
            End If
            If cboGamesTeam.Items.Count > 0 Then
                cboGamesTeam.SelectedIndex = 0
            End If
            Using ofImportDVD As New frmImportDVD
                ofImportDVD.CalroMex = helperCalroMex
                ' The cursor goes back to the arrow before the modal dialog opens, so the wait
                ' cursor is not shown while the user works in the dialog.
                Me.Cursor = Cursors.Arrow
                ofImportDVD.ShowDialog(Me)
                ' DoEvents handles pending window messages after the dialog closes and before the
                ' media is reloaded.
                Application.DoEvents()
                If ofImportDVD.DialogResult = Windows.Forms.DialogResult.OK Then
                    Me.CalroMex.ClearMedia()
                    ClearPlays()
                    Dim oClip As New VideoClip
                    oClip.FullPath = ofImportDVD.mDestFile
                    oClip.RelativePath = ""
                    oClip.MarkIn = 0
                    oClip.MarkOut = -1
                    mPresentationMode.SetCurrentMedia(oClip)
                    VideoPlay(gGetAction("Play").FuncParam)
                    ' The bottom text is set both in presentation mode and in lblBottomText, and
                    ' the top text is cleared in both, so the two displays match.
                    mPresentationMode.SetBottomText(Me.CalroMex.CurrentMedia)
                    lblBottomText.Text = Me.CalroMex.CurrentMedia
                    mPresentationMode.SetTopText("")
                    lblTopText.Text = ""
                End If
            End Using

        Catch ex As Exception
            Messagebox.Show("Error importing DVD." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        End Try
    End Sub

    Private Sub mnuAbout_Click(sender As System.Object, e As System.EventArgs) Handles mnuAbout.Click
        Dim ofAbout As New About
        ShowCursor()
        ofAbout.ShowDialog(Me)
        ofAbout.Dispose()
    End Sub

    Private Sub mnuDebug_Click(sender As System.Object, e As System.EventArgs) Handles mnuDebug.Click
        Dim frmdb As New frmDebug
        ShowCursor()
        ' The debug dialog gets a reference to this form's CalroMex rather than a new one.
        frmdb.oCalroMexRef = Me.CalroMex
        frmdb.ShowDialog(Me)
        frmdb.Dispose()
    End Sub

    ''' <summary>
    ''' The selections are captured before LoadLeagues runs, because the SelectedIndexChanged
    ''' handlers below overwrite mCurrLeague, mCurrSeason and mCurrSeasonType whenever the combos
    ''' are refilled. Each combo then gets its old choice back by exact text, but only if that text
    ''' is still listed. Any error is ignored.
    ''' </summary>
    Private Sub RefreshBasicTabIfNeeded()
        Try
            If gVideoPathStatusDirty = True Then
                Application.DoEvents()
                Dim currLeague = mCurrLeague
                Dim currSeason = mCurrSeason
                Dim currSeasonType = mCurrSeasonType
                Dim currWeek = mCurrWeek
                cboLeague.Items.Clear()
                LoadLeagues()
                ' The dirty flag is cleared once the leagues have been reloaded, so later clicks
                ' skip the rebuild until the flag is set again.
                gVideoPathStatusDirty = False
                If cboLeague.FindStringExact(currLeague) <> -1 Then
                    cboLeague.SelectedIndex = cboLeague.FindStringExact(currLeague)
                End If
                If cboSeason.FindStringExact(currSeason) <> -1 Then
                    cboSeason.SelectedIndex = cboSeason.FindStringExact(currSeason)
                End If
                If cboSeasonType.FindStringExact(currSeasonType) <> -1 Then
                    cboSeasonType.SelectedIndex = cboSeasonType.FindStringExact(currSeasonType)
                End If
                If cboWeek.FindStringExact(currWeek) <> -1 Then
                    cboWeek.SelectedIndex = cboWeek.FindStringExact(currWeek)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' All five combo Click handlers share this check, so any dropdown the user opens is rebuilt
    ''' first if the video path status changed.
    ''' </summary>
    Private Sub cboLeague_Click(sender As System.Object, e As System.EventArgs) Handles cboLeague.Click
        RefreshBasicTabIfNeeded()
    End Sub


    Private Sub cboSeason_Click(sender As System.Object, e As System.EventArgs) Handles cboSeason.Click
        RefreshBasicTabIfNeeded()
    End Sub

    Private Sub cboSeasonType_Click(sender As System.Object, e As System.EventArgs) Handles cboSeasonType.Click
        RefreshBasicTabIfNeeded()
    End Sub

    Private Sub cboWeek_Click(sender As System.Object, e As System.EventArgs) Handles cboWeek.Click
        RefreshBasicTabIfNeeded()
    End Sub

    Private Sub drpGames_Click(sender As System.Object, e As System.EventArgs) Handles drpGames.Click
        RefreshBasicTabIfNeeded()
    End Sub

    Private Sub cboLeague_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboLeague.SelectedIndexChanged
        ' The handler does nothing while no league is selected or while mRefreshingDropdowns is
        ' set.
        If cboLeague.SelectedIndex = -1 Or mRefreshingDropdowns = True Then
            Exit Sub
        End If
        gLeague = cboLeague.Text
        gVideoPathDirty = True
        mCurrLeague = cboLeague.Text
        ' The shared SQL connection is disposed and set to Nothing when the league changes, before
        ' LoadCombos runs.
        If gOSqlConn IsNot Nothing Then
            gOSqlConn.Dispose()
            gOSqlConn = Nothing
        End If
        LoadCombos()
    End Sub

    ''' <summary>
    ''' Season types are rebuilt from the Pre, Reg and Post folders found under
    ''' &lt;base&gt;\&lt;gLeague&gt;\&lt;season&gt; in each base path that is not offline or
    ''' disabled. The results from all paths are merged without duplicates, and the first entry is
    ''' then selected.
    ''' </summary>
    Private Sub cboSeason_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboSeason.SelectedIndexChanged
        Dim vp As VideoPath ' holds video basepaths
        Try
            If mRefreshingDropdowns = True Then
                Exit Sub
            End If
            cboSeasonType.Items.Clear()
            cboWeek.Items.Clear()
            mCurrSeason = cboSeason.Text
            Dim d As System.IO.DirectoryInfo
            Dim dia As System.IO.DirectoryInfo()
            For Each vp In gArrVideoBasePath
                If vp.State = VideoPathState.Offline Or vp.State = VideoPathState.Disabled Then
                    Continue For
                End If
                d = New System.IO.DirectoryInfo(vp.Path & "\" & gLeague & "\" & cboSeason.Text)
                If System.IO.Directory.Exists(d.FullName) Then
                    dia = d.GetDirectories()
                    For Each d In dia ' loop through each directory within the season
                        ' Folder names are compared in upper case, and FindStringExact ignores
                        ' case, so "REG" and "Reg" count as the same entry. The entry added always
                        ' uses the spelling "Pre", "Reg" or "Post".
                        If UCase(d.Name) = "PRE" Or UCase(d.Name) = "REG" Or UCase(d.Name) = "POST" Then 'is the directory called Pre, Reg, or Post
                            If cboSeasonType.FindStringExact(d.Name) <> -1 Then
                                Continue For
                            End If
                            ' The insert positions keep the list in the order Pre, Reg, Post,
                            ' whatever order the folders are found in. Pre always goes first and
                            ' Post always goes last. Reg goes after Pre, or first when only Post
                            ' is present. For example, folders POST, REG and PRE build ["Post"],
                            ' then ["Reg", "Post"], then ["Pre", "Reg", "Post"].
                            If UCase(d.Name) = "PRE" Then
                                cboSeasonType.Items.Insert(0, "Pre")
                            ElseIf UCase(d.Name) = "POST" Then
                                If cboSeasonType.Items.Count = 0 Then
                                    cboSeasonType.Items.Add("Post")
                                Else
                                    cboSeasonType.Items.Insert(cboSeasonType.Items.Count, "Post")
                                End If
                            ElseIf UCase(d.Name) = "REG" Then
                                If cboSeasonType.Items.Count = 0 Then
                                    cboSeasonType.Items.Add("Reg")
                                ElseIf cboSeasonType.Items.Count = 1 Then
                                    If cboSeasonType.Items.IndexOf("Pre") <> -1 Then
                                        cboSeasonType.Items.Insert(1, "Reg")
                                    Else
                                        cboSeasonType.Items.Insert(0, "Reg")
                                    End If
                                ElseIf cboSeasonType.Items.Count = 2 Then
                                    cboSeasonType.Items.Insert(1, "Reg")
                                End If
                            End If
                        End If
                    Next
                End If
            Next
            If cboSeasonType.Items.Count > 0 Then
                cboSeasonType.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            Messagebox.Show("Error building season type dropdown using folder structure at path '" & vp.Path & "'.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Weeks are rebuilt from the folder names under
    ''' &lt;base&gt;\&lt;gLeague&gt;\&lt;season&gt;\&lt;type&gt; that IsNumeric accepts, across all
    ''' base paths that are not offline or disabled. They are merged without duplicates and kept in
    ''' the order found, then the first week is selected.
    ''' </summary>
    Private Sub cboSeasonType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboSeasonType.SelectedIndexChanged
        Dim vp As VideoPath ' holds video basepaths
        Try
            If cboSeasonType.SelectedIndex = -1 Or mRefreshingDropdowns = True Then
                Exit Sub
            End If
            cboWeek.Items.Clear()
            mCurrSeasonType = cboSeasonType.Text
            Dim d As System.IO.DirectoryInfo
            Dim dia As System.IO.DirectoryInfo()
            For Each vp In gArrVideoBasePath
                If vp.State = VideoPathState.Offline Or vp.State = VideoPathState.Disabled Then
                    Continue For
                End If
                d = New System.IO.DirectoryInfo(vp.Path & "\" & gLeague & "\" & cboSeason.Text & "\" & cboSeasonType.Text)
                If System.IO.Directory.Exists(d.FullName) Then
                    dia = d.GetDirectories()
                    For Each d In dia ' loop through each directory within the season/type
                        ' Only number-like folder names count as weeks, so "01" and "17" are added
                        ' and "Bowl" is skipped. "1" and "01" are different texts, so both would
                        ' appear.
                        If IsNumeric(d.Name) = True Then
                            If cboWeek.FindStringExact(d.Name) <> -1 Then
                                Continue For
                            End If
                            cboWeek.Items.Add(d.Name)
                        End If
                    Next
                End If
            Next
            If cboWeek.Items.Count > 0 Then
                cboWeek.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            Messagebox.Show("Error building week dropdown using folder structure at path '" & vp.Path & "'.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        End Try
    End Sub

    Private Sub lvwPlays_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lvwPlays.KeyDown
        ' Any key outside A, C, P, F, Delete, the arrows, PageUp/PageDown (Prior/Next) and
        ' Home/End is marked handled and ignored here. This keeps the list from acting on other
        ' keys.
        If e.KeyCode <> Keys.A And e.KeyCode <> Keys.C And e.KeyCode <> Keys.Up And e.KeyCode <> Keys.Down And e.KeyCode <> Keys.Next And e.KeyCode <> Keys.Prior And e.KeyCode <> Keys.Home And e.KeyCode <> Keys.End And e.KeyCode <> Keys.P And e.KeyCode <> Keys.F And e.KeyCode <> Keys.Delete Then
            e.Handled = True
            Return
        End If
        ' The Control modifier is required for A, C and P. Delete needs no modifier.
        If e.Control And e.KeyCode = Keys.A Then
            Dim i As Integer
            For i = 0 To lvwPlays.Items.Count - 1
                lvwPlays.Items(i).Selected = True
            Next
        ElseIf e.Control And e.KeyCode = Keys.C Then
            CopyListViewToClipboard(lvwPlays)
        ElseIf e.Control And e.KeyCode = Keys.P Then
            DoShowVideoProperties()
        ElseIf e.KeyCode = Keys.Delete Then
            ' Delete only triggers the context menu's delete when the first selected play's first
            ' clip has an oMPLParent. With no selection, SelectedItems(0) throws and the key is
            ' quietly ignored.
            Try
                Dim listItem As ListViewItem = lvwPlays.SelectedItems(0)
                Dim play = CType(listItem.Tag, Play)
                If play.VideoClips(0).oMPLParent IsNot Nothing Then
                    cMnuPlayDelete.PerformClick()
                End If
            Catch ex As Exception
                Return
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds tab-separated text: a header row with every column title, then one line per selected
    ''' item. Every cell, the last included, is followed by a tab. Columns "Game" and "Qtr" with a
    ''' row "X", "2" give "Game&lt;tab&gt;Qtr&lt;tab&gt;" then "X&lt;tab&gt;2&lt;tab&gt;", each
    ''' ending with a newline.
    ''' </summary>
    Public Sub CopyListViewToClipboard(ByVal lv As ListView)
        Try
            Cursor = Cursors.WaitCursor
            Dim sb As New StringBuilder
            Dim i As Integer

            ' load the headers
            For i = 0 To lv.Columns.Count - 1
                sb.Append(lv.Columns(i).Text)
                sb.Append(vbTab)
            Next i

            sb.Append(vbNewLine)

            ' load the data
            For Each li As ListViewItem In lv.SelectedItems
                For i = 0 To lv.Columns.Count - 1

                    ' A row with fewer cells than there are columns just writes fewer cells, and
                    ' that line ends early.
                    If i < li.SubItems.Count Then
                        ' Line breaks are removed from the cell text, so each list row stays on a
                        ' single line of the copied text.
                        sb.Append(li.SubItems(i).Text.Replace(vbNewLine, "").Replace(vbLf, ""))
                        sb.Append(vbTab)

                    End If

                Next i
                sb.Append(vbNewLine)
            Next

            My.Computer.Clipboard.SetText(sb.ToString)
        Catch ex As Exception
            Messagebox.Show("Error copying data to clipboard.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub lvwPlays_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles lvwPlays.KeyPress
        ' Every character key press is marked handled, which goes along with the key filtering in
        ' lvwPlays_KeyDown.
        e.Handled = True
    End Sub

    Private Sub lvwPlays_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvwPlays.MouseClick
        ' In demo mode, mouse clicks on the list never show the context menu.
        If gDemoMode = True Then
            Exit Sub
        End If
        Dim Pnt As Point
        Dim Item As ListViewItem
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Pnt = New Point(e.X, e.Y)
            Item = lvwPlays.GetItemAt(Pnt.X, Pnt.Y)
            If Not Item Is Nothing Then
                ' Video properties is enabled only when exactly one row is selected, because it
                ' applies to a single play.
                If lvwPlays.SelectedItems.Count = 0 Or lvwPlays.SelectedItems.Count > 1 Then
                    mnuVideoProperties.Enabled = False
                Else
                    mnuVideoProperties.Enabled = True
                End If
                ' The click point is converted from list coordinates to screen coordinates so the
                ' menu opens at the cursor.
                cMnuPlays.Show(lvwPlays.PointToScreen(Pnt))
            Else
                cMnuPlays.Hide()
            End If
        Else
            cMnuPlays.Hide()
        End If
    End Sub

    Private Sub mnuAutoPlay_Click(sender As System.Object, e As System.EventArgs) Handles mnuAutoPlay.Click
        mnuAutoPlay.Checked = Not mnuAutoPlay.Checked
        ' The new checked state is saved to User.config under AutoPlay so it persists between
        ' runs.
        InsertConfigValue("AutoPlay", mnuAutoPlay.Checked, "User.config")
    End Sub

    Private Sub mnuGammaCorrection_Click(sender As System.Object, e As System.EventArgs) Handles mnuGammaCorrection.Click
        mnuGammaCorrection.Checked = Not mnuGammaCorrection.Checked
        ' Gamma correction is applied to the player at once and also saved under GammaCorrection.
        CalroMex.GammaCorrection = mnuGammaCorrection.Checked
        InsertConfigValue("GammaCorrection", mnuGammaCorrection.Checked, "User.config")
    End Sub

    Private Sub mnuDualVideo_Click(sender As System.Object, e As System.EventArgs) Handles mnuDualVideo.Click
        mnuDualVideo.Checked = Not mnuDualVideo.Checked
        ' Dual video is applied to the player at once and saved under the DualMonitorClone key.
        CalroMex.DualVideoEnabled = mnuDualVideo.Checked
        InsertConfigValue("DualMonitorClone", mnuDualVideo.Checked, "User.config")
    End Sub
End Class
