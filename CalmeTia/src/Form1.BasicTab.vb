' Fills the league, season and games dropdowns from the folder layout under each video base path
' that is neither offline nor disabled, and loads a game's plays once the user commits a
' selection. LoadLeagues lists the recognised league folders, and LoadCombos lists the numeric
' season folders under gLeague. The week handler reads *_v2.xml files from
' League\Season\SeasonType\Week into drpGames. At startup, mAppLoading and the mLoad* values
' restore the last selection. mGameSelCommited limits play loading to mouse or Enter commits, and
' a loaded week is saved to User.config.
Option Strict Off
Option Explicit On

Imports PivotStats
Imports NFLEncryption
Imports NFLDownloadFileAsync
Imports NFLMessageBox
Imports System.IO
Imports System.Management

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the league list from the subfolder names of each usable base path. Only the seven
    ''' listed names are accepted, compared in upper case, and FindStringExact ignores case, so a
    ''' league present on several paths is added once in its first spelling. An error on one path is
    ''' reported and the next path is still scanned.
    ''' </summary>
    Private Sub LoadLeagues()
        Try
            Me.cboLeague.Items.Clear()
            CheckVideoPaths()
            For Each oVideoPath As [Global].VideoPath In [Global].gArrVideoBasePath
                Try
                    If oVideoPath.State = [Global].VideoPathState.Offline Or oVideoPath.State = [Global].VideoPathState.Disabled Then Continue For
                    ' Lets pending window messages run between base paths so the form keeps
                    ' repainting during the scan.
                    Application.DoEvents()
                    Dim oDir As DirectoryInfo = New DirectoryInfo(oVideoPath.Path)
                    ' GetDirectories is evaluated once on the base folder before oDir is reused as
                    ' the loop variable, so the reassignment does not change what is enumerated.
                    For Each oDir In oDir.GetDirectories
                        If (oDir.Attributes And FileAttributes.Hidden) <> FileAttributes.Hidden Then
                            If UCase(oDir.Name) <> "NFL" And UCase(oDir.Name) <> "NCAA" And UCase(oDir.Name) <> "NFLE" And UCase(oDir.Name) <> "CFL" And UCase(oDir.Name) <> "AFL" And UCase(oDir.Name) <> "UFL" And UCase(oDir.Name) <> "AF2" Then Continue For
                            If Me.cboLeague.FindStringExact(oDir.Name) = -1 Then Me.cboLeague.Items.Add(oDir.Name)
                        End If
                    Next
                Catch ex As Exception
                    Messagebox.Show("Error loading League dropdown using folder structure at path '" & oVideoPath.Path & "'." & vbNewLine & vbNewLine & "Error Details: " & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
                End Try
            Next
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            Messagebox.Show("Error loading League dropdown." & vbNewLine & vbNewLine & "Error Details: " & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            ' Runs even after an error. It picks gLeague if it is listed, otherwise the first
            ' league, and errors here are swallowed. Example: gLeague "CFL" at index 2 selects 2;
            ' an unlisted gLeague selects index 0.
            Try
                If Me.cboLeague.FindStringExact(gLeague) <> -1 Then
                    Me.cboLeague.SelectedIndex = Me.cboLeague.FindStringExact(gLeague)
                Else
                    If Me.cboLeague.Items.Count > 0 Then Me.cboLeague.SelectedIndex = 0
                End If
            Catch ex As Exception
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Collects distinct numeric folder names under &lt;base&gt;\gLeague across all usable paths,
    ''' sorts them descending as text, and selects the first so the highest season shows. Example:
    ''' "2009", "2010", "2009" becomes "2010", "2009". A failing path is skipped silently.
    ''' </summary>
    Private Sub LoadCombos()
        ' Declared outside the loop so the outer error message can name the path being scanned.
        Dim mVideoPath As [Global].VideoPath
        Try
            Me.cboSeason.Items.Clear()
            Me.cboSeasonType.Items.Clear()
            Me.cboWeek.Items.Clear()
            Dim alSeasons As New List(Of String)
            For Each mVideoPath In gArrVideoBasePath
                Try
                    If mVideoPath.State = VideoPathState.Offline Or mVideoPath.State = VideoPathState.Disabled Then Continue For
                    Dim oDir As DirectoryInfo = New DirectoryInfo(mVideoPath.Path & "\" & gLeague)
                    If Not Directory.Exists(oDir.FullName) Then Continue For
                    For Each oDir In oDir.GetDirectories
                        If IsNumeric(oDir.Name) Then
                            If Not alSeasons.Contains(oDir.Name) Then
                                alSeasons.Add(oDir.Name)
                            End If
                        End If
                    Next
                Catch ex As Exception
                End Try
            Next
            Me.cboSeason.Items.AddRange(alSeasons.OrderByDescending(Function(s) s).ToArray())
            If Me.cboSeason.Items.Count > 0 Then Me.cboSeason.SelectedIndex = 0
            ' Startup restore runs only when all three saved values are non-empty, and each value
            ' is applied only if its combo contains it. mAppLoading is cleared before the week is
            ' set because the week handler exits while the flag and saved values are present.
            If mAppLoading = True Then
                Try
                    If mLoadSeason <> "" And mLoadSeasonType <> "" And mLoadWeek <> "" Then
                        If cboSeason.Items.IndexOf(mLoadSeason) <> -1 Then cboSeason.Text = mLoadSeason
                        If cboSeasonType.Items.IndexOf(mLoadSeasonType) <> -1 Then cboSeasonType.Text = mLoadSeasonType
                        If cboWeek.Items.IndexOf(mLoadWeek) <> -1 Then
                            mAppLoading = False
                            cboWeek.Text = mLoadWeek
                            ' When the saved week is the first item the selection may already be
                            ' on it and no change event would fire, so the handler is called
                            ' directly to load that week's games.
                            If cboWeek.Items.IndexOf(mLoadWeek) = 0 Then
                                cboWeek_SelectedIndexChanged(Nothing, Nothing)
                            End If
                        Else
                            ' The saved week is gone, so the games for whatever week is current
                            ' are loaded instead.
                            mAppLoading = False
                            cboWeek_SelectedIndexChanged(Nothing, Nothing)
                        End If
                    Else
                        ' Incomplete saved values end startup mode without loading any games.
                        mAppLoading = False
                    End If
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            Messagebox.Show("Error building season dropdown using folder structure at path '" & mVideoPath.Path & "'.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Collects game files for the current League\Season\SeasonType\Week from every usable base
    ''' path and lists one entry per game as "Visitor @ Home (Gamekey)". Each entry's value is the
    ''' XML file path that drpGames_SelectedIndexChanged passes to LoadPlays.
    ''' </summary>
    Private Sub cboWeek_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboWeek.SelectedIndexChanged
        If bFinishedPageLoad Then Me.Cursor = Cursors.WaitCursor
        ' During startup restore this is skipped; LoadCombos calls it again after clearing
        ' mAppLoading.
        If mAppLoading = True And mLoadSeason <> "" And mLoadSeasonType <> "" And mLoadWeek <> "" Then
            Exit Sub
        End If
        If mRefreshingDropdowns = True Then
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If
        Dim bGamesFound As Boolean
        Dim dicGames As New Hashtable
        Dim sSelectedWeek As String = Me.cboWeek.Text
        Dim alGames As New ArrayList
        ' A null XmlResolver stops Load from fetching external DTDs or entities referenced by the
        ' game files.
        Dim xDoc As New Xml.XmlDocument With {.XmlResolver = Nothing}
        mCurrWeek = cboWeek.Text
        For Each mVideoPath As [Global].VideoPath In gArrVideoBasePath
            If mVideoPath.State = [Global].VideoPathState.Offline Or mVideoPath.State = [Global].VideoPathState.Disabled Then Continue For
            Application.DoEvents()
            ' DoEvents may let the user pick another week. If that happens, this call stops and
            ' the newer call rebuilds the list.
            If sSelectedWeek <> Me.cboWeek.Text Then
                For Each sGame As String In alGames
                    Me.drpGames.Items.RemoveAt(Me.drpGames.FindStringExact(sGame))
                Next
                Exit Sub
            End If
            Dim oDir As DirectoryInfo = New DirectoryInfo(mVideoPath.Path)
            If Not Directory.Exists(oDir.FullName) Then Continue For
            ' mPath is left pointing at the last base path that has this week folder.
            If Directory.Exists(mVideoPath.Path & "\" & gLeague & "\" & cboSeason.Text & "\" & cboSeasonType.Text & "\" & cboWeek.Text) Then
                mPath = mVideoPath.Path & "\" & gLeague & "\" & cboSeason.Text & "\" & cboSeasonType.Text & "\" & cboWeek.Text
                ' Files are keyed by file name, so a name found on several paths or in several
                ' subfolders keeps only its first location. Example: game1_v2.xml on paths A and B
                ' uses A's copy. Only the week folder and its direct subfolders are searched.
                Dim saFiles() As String = Directory.GetFiles(mPath, "*_v2.xml")
                Dim sFile As String
                For Each sFile In saFiles
                    If Not dicGames.ContainsKey(IO.Path.GetFileName(sFile)) Then
                        dicGames.Add(IO.Path.GetFileName(sFile), sFile)
                    End If
                Next
                Dim al() As String = Directory.GetDirectories(mPath)
                Dim l As Long
                ' UBound of an empty array is -1, so weeks without subfolders skip this loop.
                If UBound(al) <> -1 Then
                    For l = 0 To UBound(al)
                        Dim sXMLFiles() As String = Directory.GetFiles(al(l), "*_v2.xml")
                        If sXMLFiles.Length > 0 Then
                            For Each sFile In sXMLFiles
                                If Not dicGames.ContainsKey(IO.Path.GetFileName(sFile)) Then
                                    dicGames.Add(IO.Path.GetFileName(sFile), sFile)
                                End If
                            Next
                        End If
                    Next
                End If
            End If
        Next
        If dicGames.Count > 0 Then
            ' bGamesFound is a local that starts False, so the list is reset and the placeholder
            ' added before any game is listed.
            If Not bGamesFound Then
                bBeganSearch = False
                Me.drpGames.Items.Clear()
                If bFinishedPageLoad Then
                    ClearPlays()
                    Me.CalroMex.ClearMedia()
                    Me.lblTopText.Text = ""
                    Me.lblBottomText.Text = ""
                    Me.lblPosition.Text = ""
                End If
                ' Placeholder with value -1 at index 0. The selection handler ignores index 0.
                Me.drpGames.Items.Add(New TextValuePair(-1, " Select a Game..."))
                Me.drpGames.SelectedIndex = 0
            End If
            bGamesFound = True
            Try
                For Each dicEnum As DictionaryEntry In dicGames
                    Application.DoEvents()
                    ' If the week changed during DoEvents, only the entries this call added are
                    ' removed by their text and the handler stops, leaving the placeholder.
                    If sSelectedWeek <> Me.cboWeek.Text Then
                        For Each sGame As String In alGames
                            Dim iGameIdx As Integer = Me.drpGames.FindStringExact(sGame)
                            If iGameIdx <> -1 Then Me.drpGames.Items.RemoveAt(iGameIdx)
                        Next
                        Exit Sub
                    End If
                    Try
                        xDoc.Load(dicEnum.Value)
                        Dim xNodes As Xml.XmlNodeList = xDoc.GetElementsByTagName("NFLGameVideo")
                        ' Only files with exactly one NFLGameVideo element are used, and the game
                        ' attributes are read from its first child. Other files are skipped
                        ' without a message.
                        If xNodes.Count = 1 Then
                            With xNodes(0).ChildNodes(0).Attributes
                                Dim sGameKey As String = .GetNamedItem("Gamekey").Value
                                ' Strips university wording from the names. Example: "University
                                ' of Miami" becomes "Miami" and "Ohio State University" becomes
                                ' "Ohio State".
                                Dim sHomeClubCity As String = .GetNamedItem("HomeClubCityName").Value.Replace("University of ", "").Replace("University at ", "").Replace(" University", "")
                                Dim sVisitClubCity As String = .GetNamedItem("VisitClubCityName").Value.Replace("University of ", "").Replace("University at ", "").Replace(" University", "")

                                Dim bGameAdded As Boolean = False
                                ' Skips a game whose display text is already listed, so the same
                                ' game stored under different file names appears once.
                                For Each gamesList As TextValuePair In drpGames.Items
                                    Dim strGameName As String = gamesList.mText
                                    If strGameName = sVisitClubCity & " @ " & sHomeClubCity & " (" & sGameKey & ")" Then
                                        bGameAdded = True
                                        Exit For
                                    End If
                                Next
                                If Not bGameAdded Then
                                    Me.drpGames.Items.Add(New TextValuePair(dicEnum.Value, sVisitClubCity & " @ " & sHomeClubCity & " (" & sGameKey & ")"))
                                    alGames.Add(sVisitClubCity & " @ " & sHomeClubCity & " (" & sGameKey & ")")
                                End If

                            End With
                        End If
                    Catch ex As Exception
                        ' A bad file is reported and the loop continues with the next file.
                        Messagebox.Show("Error loading game XML file '" & dicEnum.Value & "'. The file may be corrupt." & vbNewLine & vbNewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
                    End Try
                Next
            Catch ex As Exception
            End Try
        End If
        ' With no files found, the list, the plays and the media are cleared.
        If Not bGamesFound Then
            Me.drpGames.Items.Clear()
            ClearPlays()
            bBeganSearch = False
            Me.CalroMex.ClearMedia()
            Me.Cursor = Cursors.Arrow
        Else
            If Me.drpGames.Items.Count > 0 Then Me.drpGames.SelectedIndex = 0
            ' The selection is saved only after startup restore has finished, and only when
            ' season, season type and week are all set.
            If mAppLoading = False Then
                If Me.cboSeason.Text <> "" And Me.cboSeasonType.Text <> "" And Me.cboWeek.Text <> "" Then
                    InsertConfigValue("League", Me.cboLeague.Text, "User.config", "")
                    InsertConfigValue("Season", Me.cboSeason.Text, "User.config", "")
                    InsertConfigValue("SeasonType", Me.cboSeasonType.Text, "User.config", "")
                    InsertConfigValue("Week", Me.cboWeek.Text, "User.config", "")
                End If
            End If
            Me.Cursor = Cursors.Arrow
        End If
        ResizeLastColumn()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Owner-draw handler. A highlighted row in the open list is silver with black text. Other rows
    ''' and the edit portion are dim gray with white text. sender is late-bound, so any combo with
    ''' an Items list can use it. Index -1 means there is no item to draw.
    ''' </summary>
    Private Sub combo_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        If e.Index = -1 Then Exit Sub
        If ((e.State And DrawItemState.Selected) = DrawItemState.Selected) And Not ((e.State And DrawItemState.ComboBoxEdit) = DrawItemState.ComboBoxEdit) Then
            e.Graphics.FillRectangle(Brushes.Silver, e.Bounds)
        Else
            e.Graphics.FillRectangle(Brushes.DimGray, e.Bounds)
        End If
        If ((e.State And DrawItemState.Selected) = DrawItemState.Selected) And Not ((e.State And DrawItemState.ComboBoxEdit) = DrawItemState.ComboBoxEdit) Then
            e.Graphics.DrawString(sender.Items(e.Index).ToString(), e.Font, Brushes.Black, e.Bounds.Left, e.Bounds.Top)
        Else
            e.Graphics.DrawString(sender.Items(e.Index).ToString(), e.Font, Brushes.White, e.Bounds.Left, e.Bounds.Top)
        End If
    End Sub

    Private Sub drpGames_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles drpGames.SelectionChangeCommitted
        'set boolean when combo selection change by mouse
        mGameSelCommited = True
    End Sub

    Private Sub drpGames_KeyDown(sender As Object, e As KeyEventArgs) Handles drpGames.KeyDown
        ' set boolean when combo selection change by Enter button after selection change by keyboard
        ' (Navigate among list and Press Enter button )
        If e.KeyCode = Keys.Enter Then
            mGameSelCommited = True
            ' Keyboard navigation already changed the index while the flag was False, so the
            ' handler returned then. Calling it now loads the highlighted game.
            drpGames_SelectedIndexChanged(sender, Nothing)
        End If
    End Sub

    Private Sub drpGames_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drpGames.SelectedIndexChanged
        'load play list only if combo selection change was requested by mouse or by  Press Enter button
        If drpGames.SelectedItem Is Nothing Then Exit Sub
        ' Index 0 is the " Select a Game..." placeholder.
        If drpGames.SelectedIndex = 0 Then Exit Sub
        If Not mGameSelCommited Then Exit Sub
        ' The text and item are captured before LoadPlays so the selection can be put back if
        ' loading changes it.
        Dim SelectedGameText As String = DirectCast(drpGames.SelectedItem, TextValuePair).mText
        Dim SelectedItem = DirectCast(drpGames.SelectedItem, TextValuePair)
        If bFinishedPageLoad Then Me.Cursor = Cursors.WaitCursor
        If cboGamesTeam.Items.Count > 0 Then cboGamesTeam.SelectedIndex = 0
        Try
            Me.CalroMex.ClearMedia()
            ' Per-game state is cleared before the new game's plays are loaded.
            mMarkHashTable.Clear()
            gLocatorGames.Clear()
            gLoadedXMLv2 = Nothing
            LoadPlays(DirectCast(drpGames.SelectedItem, TextValuePair).mValue)
            mGameSelCommited = False
            'Reset Combo Select to previous state
            If DirectCast(drpGames.SelectedItem, TextValuePair).mText <> SelectedGameText Then
                drpGames.SelectedItem = SelectedItem
            End If
        Catch ex As Exception
            Messagebox.Show("Error loading play list of selected Game." & vbLf & vbLf & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
        Finally
            ' Resetting here also covers the error path, so later selection changes that were not
            ' committed do not load plays.
            mGameSelCommited = False
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
    ''' <summary>
    ''' For the listed video extensions whose media has no index, shows a non-modal notice and
    ''' returns it through oIndexForm for the caller to close once indexing ends. In every other
    ''' case oIndexForm is Nothing. Errors are swallowed.
    ''' </summary>
    Private Sub CheckForIndexFile(ByVal sMediaPath As String, ByRef oIndexForm As Form)
        Try
            oIndexForm = Nothing
            Dim sExtension As String = UCase(IO.Path.GetExtension(sMediaPath))
            If sExtension = ".MPG" Or _
                sExtension = ".MPEG" Or _
                sExtension = ".M2V" Or _
                sExtension = ".M2T" Or _
                sExtension = ".WMV" Or _
                sExtension = ".ASF" Then
                If Not CalroMex.MediaHasIndex(sMediaPath) Then
                    Dim oForm As New Form
                    Dim oLabel As New Label
                    oForm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                    oForm.MaximizeBox = False
                    oForm.MinimizeBox = False
                    oForm.Width = 600
                    oForm.Height = 120
                    oForm.Text = "Index file not found"
                    oLabel.Width = 580
                    oLabel.Height = 120
                    oLabel.Text = "Index file for media '" & sMediaPath & "' was not found." & vbNewLine & vbNewLine & _
                        "A new index file is being generated, this may take several minutes depending on the file size."
                    oForm.Controls.Add(oLabel)
                    oLabel.Left = 20
                    oLabel.Top = 10
                    oForm.StartPosition = FormStartPosition.CenterScreen
                    oForm.ShowInTaskbar = False
                    ' Shown non-modal and owned by this form. The DoEvents calls let it paint
                    ' before the slow indexing work starts.
                    oForm.Show(Me)
                    Application.DoEvents()
                    oIndexForm = oForm
                    Application.DoEvents()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Asks running workers to stop by setting their abort flags. The flags are set only on workers
    ''' that report bWorking. Then the progress panels are hidden.
    ''' </summary>
    Private Sub AbortFindVideo()
        Try
            If mFindVideoClass.bWorking Then
                mFindVideoClass.bAbortFindVideo = True
            End If
            If mGetPlayGSISDataClass.bWorking Then
                mGetPlayGSISDataClass.bAbort = True
            End If
            Me.panProgress.Visible = False
            Me.panProgressLbl.Visible = False
            Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Resets the play list, status texts and playback flags. The tab height fills the space left
    ''' below the tab's top, above the status strip, with 7 pixels spare. Example: Height 800, menu
    ''' 24, tab Y 150, status 22 gives 800-24-150-22-7 = 597.
    ''' </summary>
    Private Sub ClearPlays()
        Me.lvwPlays.Items.Clear()
        Me.tabPlayViews.Height = Me.Height - Me.MainMenuStrip.Height - Me.tabPlayViews.Location.Y - Me.StatusStrip1.Height - 7
        ' Column 0 is restored to 137 and the last column resized only when the width actually
        ' changed.
        If Me.lvwPlays.Columns(0).Width <> 137 Then
            Me.lvwPlays.Columns(0).Width = 137
            ResizeLastColumn()
            Application.DoEvents()
        End If
        Me.panPlayCount.Text = "Play Count: 0"
        Me.panPlayCount.Width = 100
        gLoopPlayback = False
        gDisableTagging = False
        Me.panSearchTime.Text = "Search Time:"
    End Sub

End Class
