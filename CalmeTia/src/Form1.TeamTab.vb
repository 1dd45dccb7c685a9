' Drives the Team tab of Form1, where the user picks a league, season and club, gets that club's
' games, and opens one game's play list. InitTeamTab fills the season and club combos from stored
' procedures on the shared gOSqlConn. A change of season or club runs FilterTeamGames, which lists
' the club's games; findXMLFileForGame looks up each game's XML file under the video base paths.
' Picking a game, or changing the play type, hands that file path to LoadPlays. Each database
' routine opens and closes gOSqlConn itself, and on error it disposes the connection and sets it
' to Nothing so the next caller reconnects.
Imports JalnoTra
Imports AxCalroMex.AxCalroMexAx
Imports System.Xml
Imports System.Xml.XPath
Imports System.Threading.Thread
Imports System.Windows.Forms.ComboBox
Imports Microsoft.Win32
Imports System.IO
Imports Microsoft.Office.Interop
Imports System.Management
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Hashtable stores Marklist in memory for current game loaded

    Private Sub InitTeamTab()

        ' Set before the combos are filled, so the SelectedIndexChanged events raised below
        ' reach FilterTeamGames and return at once. The Finally block clears it on every path.
        mInitializingTeamTab = True
        ' Set while the game combo is still unfilled, so the play-type handler returns at its
        ' first guard instead of loading plays.
        cboPlayTypeTeam.SelectedIndex = 3
        ' The tab stays disabled unless every step below succeeds, because EnableTeamTab is only
        ' reached at the end of the main Try.
        DisableTeamTab()

        Me.Cursor = Cursors.WaitCursor

        Try
            Dim i As Integer
            ' FindStringExact returns -1 when the saved league is not listed, and the first league
            ' is used instead. Any exception here, such as an empty combo refusing index 0, is
            ' ignored.
            i = Me.cboLeagueTeam.FindStringExact(gLeagueSearch)
            If i <> -1 Then
                Me.cboLeagueTeam.SelectedIndex = i
            Else
                Me.cboLeagueTeam.SelectedIndex = 0
            End If
        Catch ex As Exception
        End Try

        Try
            ' Reconnects when there is no connection yet or when the open one belongs to a
            ' different league than gLeagueSearch.
            If gOSqlConn Is Nothing Or gSqlConnLeague <> gLeagueSearch Then
                connectToDB(gLeagueSearch, False)
            End If
        Catch ex As Exception
            ' The Finally further down belongs to the next Try, so it is not reached from this
            ' Exit Sub, and the cursor is restored here.
            Me.Cursor = Cursors.Arrow
            NFLMessageBox.Messagebox.Show("Error connecting to Gamevideo database." + vbNewLine + vbNewLine + ex.Message, _
                                          gAppName, _
                                          NFLMessageBox.Messagebox.MessageBoxButtons.OK, _
                                          MessageBoxIcon.Error, ex)
            Exit Sub
        End Try

        Try

            ' The same command is reused for p_getClub below and stays a stored procedure. Each
            ' reader is closed before the next ExecuteReader on this connection.
            Dim cmd As New SqlClient.SqlCommand("p_getSeason", gOSqlConn)
            gOSqlConn.Open()
            cmd.CommandType = CommandType.StoredProcedure
            Dim reader As SqlClient.SqlDataReader = Nothing

            cboSeasonTeam.Items.Clear()

            ' Seasons are listed in the order the procedure returns them, and the first one is
            ' selected by default.
            reader = cmd.ExecuteReader
            Do While reader.Read
                cboSeasonTeam.Items.Add(reader.Item("Season"))
            Loop
            reader.Close()

            If cboSeasonTeam.Items.Count > 0 Then cboSeasonTeam.SelectedIndex = 0

            cboClubTeam.Items.Clear()
            ' Index 0 is a placeholder whose value is "0"; FilterTeamGames treats index 0 as no
            ' team chosen.
            cboClubTeam.Items.Add(New TextValuePair("0", "Select a Team..."))
            cmd.CommandText = "p_getClub"

            reader = cmd.ExecuteReader
            Do While reader.Read
                ' Each club is stored with its Club_Id as the value, which FilterTeamGames passes
                ' as @ClubId, and its Club_Name as the text, which FilterTeamGames compares with
                ' HomeClubName.
                cboClubTeam.Items.Add(New TextValuePair(reader.Item("Club_Id"), reader.Item("Club_Name")))
            Loop
            reader.Close()

            cboClubTeam.SelectedIndex = 0

            ' The games list is emptied so no game from an earlier league or club stays selectable
            ' until a team is picked.
            cboGamesTeam.Items.Clear()

            gOSqlConn.Close()
            ' These flags are cleared only on success, so a failed initialization leaves them as
            ' they were.
            gInitTeamTab = False
            gVideoPathDirty = False
            EnableTeamTab()

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            NFLMessageBox.Messagebox.Show("Unable to initialize Team tab." + vbNewLine + vbNewLine + ex.Message, _
                                          gAppName, _
                                          NFLMessageBox.Messagebox.MessageBoxButtons.OK, _
                                          MessageBoxIcon.Warning, ex)

            ' Clearing the pool and setting the connection to Nothing makes the connection check
            ' reconnect on the next call.
            If Not gOSqlConn Is Nothing Then
                SqlClient.SqlConnection.ClearPool(gOSqlConn)
                If gOSqlConn.State = ConnectionState.Open Then gOSqlConn.Close()
                gOSqlConn.Dispose()
                gOSqlConn = Nothing
            End If
        Finally
            mInitializingTeamTab = False
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Refills the games combo for the selected season and club, one entry per row from p_getGames.
    ''' Each entry's value is the path of the game's XML file, or an empty string when none was
    ''' found.
    ''' </summary>
    Private Sub FilterTeamGames()

        Try

            ' The index check runs before the initializing flag. A club combo emptied by
            ' Items.Clear has index -1, so it reaches the flag check below.
            If cboClubTeam.SelectedIndex = 0 Then Exit Sub 'Select a team not chosen yet, nothing to do.

            If mInitializingTeamTab = True Then Exit Sub

            Me.Cursor = Cursors.WaitCursor

            ' Cleared before the connection check, so a connection failure leaves the list empty
            ' rather than showing games of the previous selection.
            cboGamesTeam.Items.Clear()
            Try
                If gOSqlConn Is Nothing Or gSqlConnLeague <> gLeagueSearch Then
                    connectToDB(gLeagueSearch, False)
                End If
            Catch ex As Exception
                NFLMessageBox.Messagebox.Show("Error connecting to Gamevideo database." + vbNewLine + vbNewLine + ex.Message, _
                                              gAppName, _
                                              NFLMessageBox.Messagebox.MessageBoxButtons.OK, _
                                              MessageBoxIcon.Error, ex)
                Exit Sub
            End Try

            ' Opened after the connection check because connectToDB may replace gOSqlConn.
            gOSqlConn.Open()

            Dim cmd As New SqlClient.SqlCommand("p_getGames", gOSqlConn)

            AddParameter(cmd, True, "@Season", SqlDbType.VarChar, 100, cboSeasonTeam.Text)
            AddParameter(cmd, False, "@ClubId", SqlDbType.Int, 0, cboClubTeam.SelectedItem.mValue)

            cmd.CommandType = CommandType.StoredProcedure
            Dim reader As SqlClient.SqlDataReader = Nothing

            reader = cmd.ExecuteReader

            ' The placeholder is added only when rows exist. With no rows the combo stays empty
            ' and nothing is selected below.
            If reader.HasRows Then
                cboGamesTeam.Items.Add(New TextValuePair(-1, " Select a Game..."))
            End If

            Dim file As String = ""

            Do While reader.Read


                ' Week is padded to two digits, so week 3 becomes "03" in the folder path built by
                ' findXMLFileForGame.
                file = findXMLFileForGame(cboLeagueTeam.Text, _
                                          CStr(reader.Item("Gamekey")), _
                                          CStr(reader.Item("Season")), _
                                          CStr(reader.Item("Season_Type")), _
                                          Strings.Format(CInt(reader.Item("Week")), "00"), _
                                          CStr(reader.Item("HomeClubName")), _
                                          CStr(reader.Item("VisitClubName")))

                ' For a home game the entry shows the visiting city and date; for an away game it
                ' shows "@ " and the home city.
                If cboClubTeam.SelectedItem.mText = reader.Item("HomeClubName") Then
                    cboGamesTeam.Items.Add(New TextValuePair(file, _
                                                             reader.Item("VisitClubCityName") & " " & reader.Item("Game_Date")))
                Else
                    cboGamesTeam.Items.Add(New TextValuePair(file, _
                                                             "@ " & reader.Item("HomeClubCityName") & " " & reader.Item("Game_Date")))
                End If

                If file = "" Then 'If XML was not found, do not drop the record
                Else
                End If

            Loop

            ' Selecting index 0 lands on the placeholder, which cboGamesTeam_SelectedIndexChanged
            ' ignores, so no game loads until the user picks one.
            If cboGamesTeam.Items.Count > 0 Then cboGamesTeam.SelectedIndex = 0

            If Not gOSqlConn Is Nothing Then
                If gOSqlConn.State = ConnectionState.Open Then gOSqlConn.Close()
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            NFLMessageBox.Messagebox.Show("Error loading games for selected team." + vbNewLine + vbNewLine + ex.Message, _
                                          gAppName, _
                                          NFLMessageBox.Messagebox.MessageBoxButtons.OK, _
                                          MessageBoxIcon.Warning, ex)

            ' Clearing the pool and dropping the connection makes the next connection check call
            ' connectToDB again.
            If Not gOSqlConn Is Nothing Then
                SqlClient.SqlConnection.ClearPool(gOSqlConn)
                If gOSqlConn.State = ConnectionState.Open Then gOSqlConn.Close()
                gOSqlConn.Dispose()
                gOSqlConn = Nothing
            End If
        Finally
            Me.Cursor = Cursors.Arrow

        End Try

    End Sub

    Private Sub cboClubTeam_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboClubTeam.SelectedIndexChanged
        FilterTeamGames()
    End Sub

    Private Sub cboSeasonTeam_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSeasonTeam.SelectedIndexChanged
        FilterTeamGames()
    End Sub

    ''' <summary>
    ''' Reloads the play list of the game already chosen when the play type changes. It does nothing
    ''' when no game is selected, when the placeholder is selected, or when the game has no XML
    ''' path.
    ''' </summary>
    Private Sub cboPlayTypeTeam_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPlayTypeTeam.SelectedValueChanged

        If cboGamesTeam.SelectedItem Is Nothing Then Exit Sub

        If cboGamesTeam.SelectedIndex = 0 Then Exit Sub

        If CStr(CType(cboGamesTeam.SelectedItem, TextValuePair).mValue) = "" Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        Try
            LoadPlays(CType(cboGamesTeam.SelectedItem, TextValuePair).mValue)
        Catch ex As Exception
            NFLMessageBox.Messagebox.Show("Error loading play list of selected Game." + vbLf + vbLf + "Error Details:" + ex.Message, _
                                          gAppName, _
                                          NFLMessageBox.Messagebox.MessageBoxButtons.OK, _
                                          MessageBoxIcon.Error, ex)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Returns the full path of the game's "G&lt;Gamekey&gt;*_v2.xml" file, or an empty string when
    ''' nothing matches or any error occurs. It searches two folder layouts under every base path
    ''' that is neither Offline nor Disabled: first League\Season\SeasonType\Week\"Home vs Visit",
    ''' then League\Season\SeasonType\Week. Every base path is tried with the first layout before
    ''' the second layout is tried anywhere.
    ''' </summary>
    Private Function findXMLFileForGame(ByVal League As String, ByVal Gamekey As String, ByVal Season As String, ByVal SeasonType As String, ByVal Week As String, ByVal HomeClubName As String, ByVal VisitClubName As String) As String

        Dim returnFile As String = ""

        Dim XMLFile() As String

        Try

            Dim PathHomeVsAway As String
            Dim PathVsHomeVsAway As String
            PathHomeVsAway = League & "\" & Season & "\" & SeasonType & "\" & Week & "\" & HomeClubName & " vs " & VisitClubName
            PathVsHomeVsAway = League & "\" & Season & "\" & SeasonType & "\" & Week

            For Each path As VideoPath In gArrVideoBasePath
                ' search in different location for XML with different formats until match found
                If (path.State = VideoPathState.Offline Or path.State = VideoPathState.Disabled) Then
                    Continue For
                End If
                Dim GamePath As String
                GamePath = System.IO.Path.Combine(path.Path, PathHomeVsAway)

                If Directory.Exists(GamePath) Then

                    ' Of several matching files only the first one GetFiles returns is used. The
                    ' wildcard lets any text stand between the game key and "_v2.xml".
                    XMLFile = Directory.GetFiles(GamePath, "G" & Gamekey & "*_v2.xml")
                    If (XMLFile.Length > 0) Then
                        returnFile = XMLFile(0)
                        Exit For
                    Else
                        'Do Nothing, try again below
                    End If
                End If
            Next

            ' The second pass runs only when no base path held the file in a "Home vs Visit"
            ' folder.
            If returnFile = "" Then
                For Each path As VideoPath In gArrVideoBasePath
                    If (path.State = VideoPathState.Offline Or path.State = VideoPathState.Disabled) Then
                        Continue For
                    End If
                    Dim GamePath As String
                    GamePath = System.IO.Path.Combine(path.Path, PathVsHomeVsAway)
                    ' search in different location for XML with different formats until match found
                    If Directory.Exists(GamePath) Then
                        XMLFile = Directory.GetFiles(GamePath, "G" & Gamekey & "*_v2.xml")
                        If (XMLFile.Length > 0) Then
                            returnFile = XMLFile(0)
                            Exit For
                        End If
                    End If
                Next
            Else
                'Do Nothing, XML Found. Exit Function with Return.
            End If

            Return returnFile

        Catch ex As Exception
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Loads the chosen game. The previous game's media, marks, locator entries and loaded XML are
    ''' cleared first, so after an empty path or a failed load nothing of the old game stays in
    ''' memory.
    ''' </summary>
    Private Sub cboGamesTeam_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGamesTeam.SelectedIndexChanged

        If cboGamesTeam.SelectedItem Is Nothing Then Exit Sub

        If cboGamesTeam.SelectedIndex = 0 Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        ' The other games dropdown is set back to its first entry whenever it has items.
        If drpGames.Items.Count > 0 Then
            drpGames.SelectedIndex = 0
        End If

        Try


            Me.CalroMex.ClearMedia()
            mMarkHashTable.Clear()

            gLocatorGames.Clear()
            gLoadedXMLv2 = Nothing
            Dim filePath As String = CType(cboGamesTeam.SelectedItem, TextValuePair).mValue
            ' An empty value means findXMLFileForGame found no file. The game is still listed and
            ' selectable, but picking it only shows this warning.
            If filePath = "" Then

                NFLMessageBox.Messagebox.Show("Game can't be loaded, video for this game was not found. Check your media paths under 'File->Manage Video Paths'.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)

            Else
                LoadPlays(filePath)
            End If
        Catch ex As Exception
            NFLMessageBox.Messagebox.Show("Error loading play list of selected Game." + vbLf + vbLf + ex.Message, _
                                          gAppName, _
                                          NFLMessageBox.Messagebox.MessageBoxButtons.OK, _
                                          MessageBoxIcon.Error, ex)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

#Region "Team Tab ListView"

    Private Sub btnMinimizeAdvanced_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMinimizeAdvanced.MouseEnter

        btnMinimizeAdvanced.Cursor = System.Windows.Forms.Cursors.Hand

    End Sub

    Private Sub btnMinimizeAdvanced_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMinimizeAdvanced.Click

        CollapseTabs()

    End Sub

    ''' <summary>
    ''' Wired to MouseHover despite its name. Video playing at a non-zero rate is stilled before the
    ''' tabs expand.
    ''' </summary>
    Private Sub tabGSIS_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabGSIS.MouseHover

        If CalroMex.PlayRate <> 0 Then
            VideoStill()
        End If
        ExpandTabs()
        ' Keeps the minimize button 30 pixels in from the right edge of TabControl1 after the tabs
        ' expand; only its X coordinate changes.
        btnMinimizeAdvanced.Location = New Point(TabControl1.Location.X + TabControl1.Width - 30, btnMinimizeAdvanced.Location.Y)


    End Sub

    ''' <summary>
    ''' This handler and the hover handlers below forward to tabGSIS_MouseEnter, so hovering any of
    ''' these controls expands the tabs.
    ''' </summary>
    Private Sub grpGameSelection_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpGameSelection.MouseHover
        tabGSIS_MouseEnter(sender, e)
    End Sub

    Private Sub lvwWeekGSIS_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwWeekGSIS.MouseHover
        tabGSIS_MouseEnter(sender, e)
    End Sub

    Private Sub lvwSeasonType_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwSeasonGSIS.MouseHover
        tabGSIS_MouseEnter(sender, e)
    End Sub

    Private Sub cboSeasonTypeGSIS_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSeasonTypeGSIS.MouseHover
        tabGSIS_MouseEnter(sender, e)
    End Sub

    Private Sub cboLeagueGSIS_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLeagueGSIS.MouseHover
        tabGSIS_MouseEnter(sender, e)
    End Sub

#End Region

#Region "GSIS Tab"

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        PerformSearch(False)

    End Sub

    ''' <summary>
    ''' One handler serves all eight GSIS text boxes. Enter moves the focus to the plays list.
    ''' </summary>
    Private Sub txtYDGFromGSIS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPlayDescGSIS.KeyDown, txtTimeRemainingGSIS.KeyDown, txtYDGFromGSIS.KeyDown, txtYDGThruGSIS.KeyDown, txtYardLineThruGSIS.KeyDown, txtYardLineFromGSIS.KeyDown, txtYardsThruGSIS.KeyDown, txtYardsFromGSIS.KeyDown

        If e.KeyCode = Keys.Enter Then
            lvwPlays.Focus()

        End If

    End Sub

#End Region

End Class
