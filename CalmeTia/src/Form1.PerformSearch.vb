' Checks the search criteria on the form, builds a stored-procedure command from them, and runs it
' through an SQLWorker while a searching dialog shows elapsed time and lets the user cancel. The
' procedure called depends on whether any players are listed in lstPlayersPP. Results are loaded
' into the form-level tableSearchResults table and handed to LoadPlaysSearch, and to
' LoadPlaysSearchPivotStats when the pivot tab is showing. The shared gOSqlConn is created by
' connectToDB when needed, opened here and closed in Finally. After a cancel it is disposed and
' set to Nothing so the next search reconnects.
Imports System.Data.SqlClient
Imports System.Threading
Imports NFLMessageBox

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' bMessageReceived is not read here; it is only passed on to LoadPlaysSearch.
    ''' </summary>
    Private Sub PerformSearch(Optional ByVal bMessageReceived As Boolean = False)
        Dim cmdSearch As SqlCommand = Nothing
        Dim sdrReaderSearch As SqlDataReader

        Dim sPlayDescription As String

        Dim sVideoId As String
        Dim sStatId As String
        Dim oPlayerdictionary As TextValuePair

        Dim oQuotedStrings As ArrayList
        Dim iIndex As Integer
        Dim sNextString As String
        Dim dTotalSeconds As Double
        Dim dClickTime As DateTime
        Dim btnSearchCommand As Button
        Dim fSearching As frmSearching
        Dim SQLW As SQLWorker
        Dim dStartTime As DateTime

        ' Any running video lookup is stopped and its progress panels hidden first, and DoEvents
        ' lets them repaint before the checks start.
        AbortFindVideo()
        panProgress.Visible = False
        panProgressLbl.Visible = False

        Application.DoEvents()

        ' The first range box that fails IsNumeric shows a message and ends the method, so no
        ' command is ever built from non-numeric text.
        If Not IsNumeric(txtYDGFromGSIS.Text) Then
            Messagebox.Show("'Yards to Go' from field must be a number.", [Global].gAppName, , MessageBoxIcon.Exclamation)
            Exit Sub
        Else

        End If

        If Not IsNumeric(txtYDGThruGSIS.Text) Then
            Messagebox.Show("'Yards to Go' to field must be a number.", [Global].gAppName, , MessageBoxIcon.Exclamation)
            Exit Sub
        Else

        End If

        If Not IsNumeric(txtYardLineFromGSIS.Text) Then
            Messagebox.Show("'Yards Line' from field must be a number.", [Global].gAppName, , MessageBoxIcon.Exclamation)
            Exit Sub
        Else

        End If

        If Not IsNumeric(txtYardLineThruGSIS.Text) Then
            Messagebox.Show("'Yards Line' to field must be a number.", [Global].gAppName, , MessageBoxIcon.Exclamation)
            Exit Sub
        Else

        End If

        If Not IsNumeric(txtYardsFromGSIS.Text) Then
            Messagebox.Show("'Yards' from field must be a number.", [Global].gAppName, , MessageBoxIcon.Exclamation)
            Exit Sub
        Else

        End If

        If Not IsNumeric(txtYardsThruGSIS.Text) Then
            Messagebox.Show("'Yards' to field must be a number.", [Global].gAppName, , MessageBoxIcon.Exclamation)
            Exit Sub
        Else

        End If

        ' Each list view needs at least one selected item, because every selection becomes a
        ' comma-delimited parameter below.
        If lvwSeasonGSIS.SelectedItems.Count = 0 Then
            Messagebox.Show("'Season' selection is missing.", [Global].gAppName, , MessageBoxIcon.Exclamation)
            Exit Sub
        Else

        End If

        If lvwWeekGSIS.SelectedItems.Count = 0 Then
            Messagebox.Show("'Week' selection is missing.", [Global].gAppName, , MessageBoxIcon.Exclamation)
            Exit Sub
        Else

        End If

        If lvwVideoTypeGSIS.SelectedItems.Count = 0 Then
            Messagebox.Show("'Play Type' selection is missing.", [Global].gAppName, , MessageBoxIcon.Exclamation)
            Exit Sub
        Else

        End If

        If lvwQtrGSIS.SelectedItems.Count = 0 Then
            Messagebox.Show("'Quarter' selection is missing.", [Global].gAppName, , MessageBoxIcon.Exclamation)
            Exit Sub
        Else

        End If

        If lvwDownGSIS.SelectedItems.Count = 0 Then
            Messagebox.Show("'Down' selection is missing.", [Global].gAppName, , MessageBoxIcon.Exclamation)
            Exit Sub
        Else

        End If

        If lvwStatisticsGSIS.SelectedItems.Count = 0 Then
            Messagebox.Show("'Statistics' selection is missing.", [Global].gAppName, , MessageBoxIcon.Exclamation)
            Exit Sub
        Else

        End If

        ' The team check treats any stat list other than "0" as a stat filter. For example, with
        ' Team checked, stats "5,7" and a looked-up player, the search is refused.
        sStatId = GetCommaDelimitedList(lvwStatisticsGSIS)

        If radTeam.Checked And sStatId <> "0" And mLookupPlayerId <> "" Then
            Messagebox.Show("You're attempting a 'Team' stat search while having also selected a player. This search will not return any results unless the player is removed.", _
                            "Invalid Search Criteria", , MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The check compares the whole type list, so club "0" with types "1" or "2" is refused,
        ' but club "0" with "1,2" passes.
        If (cboClubGSIS.SelectedItem.mValue = "0" And _
            (GetCommaDelimitedList(lvwVideoTypeGSIS) = "1" Or GetCommaDelimitedList(lvwVideoTypeGSIS) = "2")) Then
            Messagebox.Show("You can't search on 'ALL' clubs and play type of 'Offense' or 'Defense'. Please either select a specific club or select 'ALL' or 'Kicks' play type and try again.", _
                            "Invalid Search Criteria", , MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Try
            ' The connection is rebuilt when there is none or when it belongs to a league other
            ' than gLeagueSearch. A failure here ends the search before any command exists.
            If gOSqlConn Is Nothing Or gSqlConnLeague <> gLeagueSearch Then
                connectToDB(gLeagueSearch, False)
            End If
        Catch ex As Exception
            Messagebox.Show("Error connecting to Gamevideo database" & ControlChars.NewLine & ControlChars.NewLine & _
                            ex.Message, gAppName, , MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        'Play By Player
        If lstPlayersPP.Items.Count > 0 Then
            ' Only p_getPlaysByPlayer is given @PlayerIdPP below; p_getPlaySearch never receives
            ' it.
            cmdSearch = New SqlClient.SqlCommand("p_getPlaysByPlayer", gOSqlConn)
        Else
            cmdSearch = New SqlClient.SqlCommand("p_getPlaySearch", gOSqlConn)
        End If
        AddParameter(cmdSearch, True, "@Season", System.Data.SqlDbType.VarChar, 100, GetCommaDelimitedList(lvwSeasonGSIS))
        AddParameter(cmdSearch, True, "@SeasonType", System.Data.SqlDbType.VarChar, 13, cboSeasonTypeGSIS.SelectedItem.mValue)

        AddParameter(cmdSearch, True, "@Week", System.Data.SqlDbType.VarChar, 41, GetCommaDelimitedList(lvwWeekGSIS))
        AddParameter(cmdSearch, True, "@Quarter", System.Data.SqlDbType.VarChar, 20, GetCommaDelimitedList(lvwQtrGSIS))

        If lstPlayersPP.Items.Count > 0 Then
            ' Players with values 12 and 34 build "12,34," and the trailing comma is then cut to
            ' give "12,34".
            sVideoId = ""
            For Each oPlayerdictionary In lstPlayersPP.Items
                sVideoId = sVideoId & oPlayerdictionary.mValue.ToString() & ","
            Next
            If sVideoId <> "" Then
                sVideoId = Strings.Left(sVideoId, sVideoId.Length - 1)
            End If
            AddParameter(cmdSearch, True, "@PlayerIdPP", System.Data.SqlDbType.VarChar, 200, sVideoId)
        End If

        ' An empty lookup id is sent as DBNull, so the procedure gets NULL rather than an empty
        ' string.
        If mLookupPlayerId <> "" Then
            AddParameter(cmdSearch, True, "@PlayerId", System.Data.SqlDbType.VarChar, 10, mLookupPlayerId)
        Else
            AddParameter(cmdSearch, True, "@PlayerId", System.Data.SqlDbType.VarChar, 10, DBNull.Value)
        End If

        AddParameter(cmdSearch, False, "@ClubId", System.Data.SqlDbType.Int, 0, cboClubGSIS.SelectedItem.mValue)
        AddParameter(cmdSearch, True, "@VideoType", System.Data.SqlDbType.VarChar, 1, GetCommaDelimitedList(lvwVideoTypeGSIS))
        AddParameter(cmdSearch, True, "@Down", System.Data.SqlDbType.VarChar, 10, GetCommaDelimitedList(lvwDownGSIS))

        ' These Int parameters are given the raw text, which the IsNumeric checks above have
        ' already screened.
        AddParameter(cmdSearch, False, "@YardsToGo_From", System.Data.SqlDbType.Int, 0, txtYDGFromGSIS.Text)
        AddParameter(cmdSearch, False, "@YardsToGo_To", System.Data.SqlDbType.Int, 0, txtYDGThruGSIS.Text)

        AddParameter(cmdSearch, False, "@Yardline_From", System.Data.SqlDbType.Int, 0, txtYardLineFromGSIS.Text)
        AddParameter(cmdSearch, False, "@Yardline_To", System.Data.SqlDbType.Int, 0, txtYardLineThruGSIS.Text)

        AddParameter(cmdSearch, False, "@StatYards_From", System.Data.SqlDbType.Int, 0, txtYardsFromGSIS.Text)
        AddParameter(cmdSearch, False, "@StatYards_To", System.Data.SqlDbType.Int, 0, txtYardsThruGSIS.Text)

        AddParameter(cmdSearch, True, "@StatID", System.Data.SqlDbType.VarChar, 100, sStatId)

        If lstPlayersPP.Items.Count > 0 Then
            AddParameter(cmdSearch, False, "@NumberOfItems", System.Data.SqlDbType.Int, 0, 0)
        Else
            AddParameter(cmdSearch, False, "@NumberOfItems", System.Data.SqlDbType.Int, 0, 0)
        End If

        ' "15:00" counts as no time filter, so @TimeRemaining is left off the command entirely.
        If txtTimeRemainingGSIS.Text <> "15:00" Then
            cmdSearch.AddParameter(True, "@TimeRemaining", System.Data.SqlDbType.VarChar, 5, txtTimeRemainingGSIS.Text)
        End If

        ' The description becomes a wildcard pattern in which quoted phrases keep their spaces.
        ' For example, run "left end" ob becomes run |0| ob, then run%|0|%ob, and finally run%left
        ' end%ob.
        sPlayDescription = txtPlayDescGSIS.Text
        If sPlayDescription <> "" Then

            ' Each returned string is the text inside a pair of quotes, and its list position
            ' becomes the placeholder number.
            oQuotedStrings = GetQuotedStrings(sPlayDescription)

            iIndex = 0
            For Each sNextString In oQuotedStrings
                sPlayDescription = sPlayDescription.Replace("""" & sNextString & """", "|" & iIndex & "|")
                iIndex += 1
            Next

            ' Quote marks still left after the placeholders are swapped in are stray ones, and
            ' they are dropped.
            sPlayDescription = sPlayDescription.Replace("""", "")
            sPlayDescription = sPlayDescription.Trim

            sPlayDescription = sPlayDescription.Replace(" ", "%")

            ' Only a description that is exactly ob is changed to " ob"; longer patterns such as
            ' ob%left stay as they are.
            If sPlayDescription = "ob" Then
                sPlayDescription = " ob"
            End If

            iIndex = 0
            ' Placeholders are put back in the same order they were made, so |0| gets the first
            ' quoted phrase.
            For Each sNextString In oQuotedStrings
                sPlayDescription = sPlayDescription.Replace("|" & iIndex & "|", sNextString)
                iIndex += 1
            Next

        End If

        ' This parameter is always sent, even when the description is empty.
        AddParameter(cmdSearch, True, "@PlayDescription", System.Data.SqlDbType.VarChar, 1000, sPlayDescription)

        ' NOT sets both bits, OR sets only @doOrPPSearch, and the remaining option sends neither.
        If radOrSearch.Checked Or radNOTSearch.Checked Then
            AddParameter(cmdSearch, False, "@doOrPPSearch", System.Data.SqlDbType.Bit, 1, 1)
        End If
        If radNOTSearch.Checked Then
            AddParameter(cmdSearch, False, "@doNOTPPSearch", System.Data.SqlDbType.Bit, 1, 1)
        End If

        ' Three hundred seconds is the five minutes named in the timeout message, which is shown
        ' when the SqlException number is -2.
        cmdSearch.CommandTimeout = 300

        Cursor = Cursors.WaitCursor

        sdrReaderSearch = Nothing
        Try

            btnSearch.Enabled = False
            btnClear.Enabled = False
            btnSaveSearch.Enabled = False
            btnLoadSearch.Enabled = False

            ' Both game drop-downs go back to their first entry before the new results arrive.
            If drpGames.Items.Count > 0 Then
                drpGames.SelectedIndex = 0
            End If

            If cboGamesTeam.Items.Count > 0 Then
                cboGamesTeam.SelectedIndex = 0
            End If

            ' dStartTime is taken before the connection opens, so both shown times include
            ' opening, running and loading.
            dStartTime = Date.Now

            cmdSearch.CommandType = CommandType.StoredProcedure
            ' The connection is opened here rather than in connectToDB, and every exit path
            ' through Finally closes it again.
            gOSqlConn.Open()

            SQLW = New SQLWorker
            SQLW.RunQuery(cmdSearch)
            fSearching = New frmSearching
            btnSearchCommand = fSearching.btnCancelSearch

            ' Clicking Cancel and closing the dialog with its X both send the request to
            ' SQLW.CancelQuery.
            AddHandler btnSearchCommand.Click, AddressOf SQLW.CancelQuery
            AddHandler fSearching.FormClosed, AddressOf SQLW.CancelQuery

            fSearching.StartPosition = FormStartPosition.CenterScreen
            fSearching.Show(Me)

            ' The UI thread checks the worker's flags every 100 ms. DoEvents keeps the dialog
            ' responsive and lets the cancel handlers run, and the timer shows whole seconds.
            Do While (SQLW.mDone = False And SQLW.mCanceled = False)
                fSearching.lblSearchTime.Text = "Search Time: " & Format(Date.Now.Subtract(dStartTime).TotalSeconds, "0") & " sec"
                Application.DoEvents()
                Thread.Sleep(100)
            Loop

            Try
                If fSearching IsNot Nothing Then
                    ' The FormClosed handler is removed first, so closing the dialog from code
                    ' after a finished query does not also call CancelQuery.
                    RemoveHandler fSearching.FormClosed, AddressOf SQLW.CancelQuery
                    fSearching.Close()
                    Application.DoEvents()
                    fSearching.Dispose()
                End If
            Catch ex As Exception
                'This happens if the user clicks the x to close the form.
            End Try

            btnSearch.Enabled = True
            btnClear.Enabled = True
            btnSaveSearch.Enabled = True
            btnLoadSearch.Enabled = True

            ' After a cancel, the pool is cleared and the connection disposed and set to Nothing,
            ' so the next search sees Nothing and calls connectToDB. Exit Sub still runs Finally,
            ' which then finds no connection to close.
            If SQLW.mCanceled Then
                Cursor = Cursors.Arrow
                If sdrReaderSearch IsNot Nothing Then
                    If Not sdrReaderSearch.IsClosed Then
                        sdrReaderSearch.Close()
                    End If
                    sdrReaderSearch = Nothing
                End If
                If gOSqlConn IsNot Nothing Then
                    SqlClient.SqlConnection.ClearPool(gOSqlConn)
                    If gOSqlConn.State = ConnectionState.Open Then
                        gOSqlConn.Close()
                    End If
                    gOSqlConn.Dispose()
                    gOSqlConn = Nothing
                End If
                Exit Sub
            End If

            ' Errors caught by the worker are thrown again here, so they reach the same handlers
            ' as direct failures, including the timeout branch.
            If SQLW.mError IsNot Nothing Then
                Throw SQLW.mError
            End If

            sdrReaderSearch = SQLW.mReader

            ' The rows are fully read into memory, which lets Finally close the live reader while
            ' LoadPlaysSearch works on a DataTableReader over the table.
            tableSearchResults = New DataTable
            tableSearchResults.Load(sdrReaderSearch)
            Dim tableDRR As New DataTableReader(tableSearchResults)

            SQLW = Nothing

            LoadPlaysSearch(tableDRR, bMessageReceived)

            dClickTime = System.DateTime.Now
            Try
                dTotalSeconds = dClickTime.Subtract(dStartTime).TotalSeconds
                ' Elapsed time is shown to one decimal place, and a formatting failure is ignored
                ' so it cannot fail the search.
                panSearchTime.Text = "Search Time: " & Format(dTotalSeconds, "0.0") & " sec"
            Catch ex As Exception

            End Try

            ' bNewSearch is set only once the results have loaded.
            bNewSearch = True

            ' Tab index 1 is the pivot stats view, which is refreshed at once only when it is the
            ' tab showing.
            If tabPlayViews.SelectedIndex = 1 Then 'PivotStats Tab
                LoadPlaysSearchPivotStats()
            End If

        Catch ex As SqlException
            ' Number -2 is the SqlClient timeout, raised when CommandTimeout runs out.
            If ex.Number = -2 Then 'if the error is for a cmd timeout (5 min or whatever is set by CommandTimeout) then
                Messagebox.Show("The search exceeded the maximum time allowed of 5 minutes. Please refine your search and try again.", "Search Timeout Expired", , MessageBoxIcon.Asterisk)
            Else
                Messagebox.Show("Error performing search against Gamevideo database." & ControlChars.NewLine & ControlChars.NewLine & ex.Message, [Global].gAppName, , MessageBoxIcon.Exclamation, ex)
            End If
        Catch ex As Exception
            ' Both handlers rely on Finally to put the cursor back after the message.
            Cursor = Cursors.Arrow
            Messagebox.Show("Error performing search against Gamevideo database." & ControlChars.NewLine & ControlChars.NewLine & ex.Message, [Global].gAppName, , MessageBoxIcon.Exclamation, ex)
        Finally
            ' The buttons are turned back on here for exceptions thrown before they were
            ' re-enabled in the Try.
            If btnSearch.Enabled = False Then
                btnSearch.Enabled = True
            End If
            If btnClear.Enabled = False Then
                btnClear.Enabled = True
            End If
            If btnSaveSearch.Enabled = False Then
                btnSaveSearch.Enabled = True
            End If
            If btnLoadSearch.Enabled = False Then
                btnLoadSearch.Enabled = True
            End If
            ' The reader is closed only if it is still open; after a cancel it is already Nothing.
            If sdrReaderSearch IsNot Nothing Then
                If Not sdrReaderSearch.IsClosed Then
                    sdrReaderSearch.Close()
                    sdrReaderSearch = Nothing
                End If
            End If

            ' The connection is closed but not disposed, and it stays in gOSqlConn for the next
            ' search to reopen.
            If gOSqlConn IsNot Nothing Then
                If gOSqlConn.State = ConnectionState.Open Then
                    gOSqlConn.Close()
                End If
            End If

            Cursor = Cursors.Arrow

        End Try

    End Sub


End Class
