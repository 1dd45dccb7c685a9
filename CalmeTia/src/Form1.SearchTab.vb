' Covers the advanced search tab. It saves the current search criteria to an XML file and loads
' them back, fills the tab's lists from stored procedures and fixed values, and reacts to tab and
' league changes. Saving reads every criterion control into one flat element per criterion.
' Loading clears the form through btnClear_Click and then passes the document to
' LoadSearchParameters. InitAdvancedSearchTab shares gOSqlConn, gLeagueSearch, gInitSearchTab and
' gVideoPathDirty with the tab and league handlers, and it clears the two flags only after a full
' successful load, so a failed load is retried the next time the tab is selected.
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports NFLEncryption
Imports System.Xml
Imports System.Security.AccessControl
Imports System.Data.SqlClient
Imports System.ServiceModel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds an XML declaration and a root element named ContentType with value "Search", then
    ''' adds one child per criterion that holds its value in a "value" attribute. Multi-select lists
    ''' are joined with commas, except statistic names and player names, which are joined with
    ''' semicolons.
    ''' </summary>
    Private Sub btnSaveSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSearch.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim dlg As New SaveFileDialog
            dlg.Filter = "XML|*.xml"
            dlg.Title = "Save Search parameters"
            ' The dialog result is ignored; on Cancel the FileName stays empty, so the check below
            ' skips the save.
            dlg.ShowDialog()

            Dim oItem As ListViewItem

            If dlg.FileName <> "" Then
                Dim oXMLDoc As New XmlDocument
                Dim oXMLDec As XmlNode
                ' Creating a node of type XmlDeclaration puts the declaration ahead of the root
                ' element in the saved file.
                oXMLDec = oXMLDoc.CreateNode(XmlNodeType.XmlDeclaration, "", "")
                oXMLDoc.AppendChild(oXMLDec)

                Dim oPlayList As XmlElement
                Dim oTitle As XmlElement

                oPlayList = oXMLDoc.CreateElement("", "ContentType", "")
                oPlayList.SetAttribute("value", "Search")
                oXMLDoc.AppendChild(oPlayList)

                oTitle = oXMLDoc.CreateElement("", "League", "")
                oTitle.SetAttribute("value", cboLeagueGSIS.SelectedItem)
                oPlayList.AppendChild(oTitle)

                Dim oSeason As XmlElement = oXMLDoc.CreateElement("", "Season", "")
                Dim sSeason As String = ""
                For Each oItem In lvwSeasonGSIS.SelectedItems
                    ' Joins the season item Text values, so selecting 2010 and 2011 gives
                    ' "2010,2011".
                    sSeason = sSeason & IIf(sSeason = "", oItem.Text, "," & oItem.Text)
                Next
                oSeason.SetAttribute("value", sSeason)
                oPlayList.AppendChild(oSeason)

                Dim oSeasonType As XmlElement = oXMLDoc.CreateElement("", "SeasonType", "")
                ' Stores the pair's mValue rather than its display text; the DirectCast needs the
                ' combo to hold TextValuePair items, as InitAdvancedSearchTab fills it.
                oSeasonType.SetAttribute("value", DirectCast(cboSeasonTypeGSIS.SelectedItem, TextValuePair).mValue)
                oPlayList.AppendChild(oSeasonType)

                Dim oWeek As XmlElement = oXMLDoc.CreateElement("", "Week", "")
                Dim sWeek As String = ""
                For Each oItem In lvwWeekGSIS.SelectedItems
                    ' Weeks use each item's Tag, not its Text as seasons do.
                    sWeek = sWeek & IIf(sWeek = "", oItem.Tag, "," & oItem.Tag)
                Next
                oWeek.SetAttribute("value", sWeek)
                oPlayList.AppendChild(oWeek)

                Dim oClub As XmlElement = oXMLDoc.CreateElement("", "ClubId", "")
                oClub.SetAttribute("value", DirectCast(cboClubGSIS.SelectedItem, TextValuePair).mValue)
                oPlayList.AppendChild(oClub)

                Dim oVideoType As XmlElement = oXMLDoc.CreateElement("", "VideoType", "")
                ' This assumes a video type is selected. With none, indexing throws, the
                ' Catch below ends the save with a message, and no file is written.
                oVideoType.SetAttribute("value", lvwVideoTypeGSIS.SelectedItems(0).Tag)
                oPlayList.AppendChild(oVideoType)

                Dim oQtr As XmlElement = oXMLDoc.CreateElement("", "Quarter", "")
                Dim sQtr As String = ""
                ' The OT item's Tag is itself "5,6,7,8,9", so selecting 1 and OT gives
                ' "1,5,6,7,8,9", a single comma list.
                For Each oItem In lvwQtrGSIS.SelectedItems
                    sQtr = sQtr & IIf(sQtr = "", oItem.Tag, "," & oItem.Tag)
                Next
                oQtr.SetAttribute("value", sQtr)
                oPlayList.AppendChild(oQtr)

                Dim oDown As XmlElement = oXMLDoc.CreateElement("", "Down", "")
                Dim sDown As String = ""
                For Each oItem In lvwDownGSIS.SelectedItems
                    sDown = sDown & IIf(sDown = "", oItem.Tag, "," & oItem.Tag)
                Next
                oDown.SetAttribute("value", sDown)
                oPlayList.AppendChild(oDown)


                ' The range text boxes are written as typed, with no numeric check; after
                ' InitAdvancedSearchTab they hold defaults such as "0" and "99".
                Dim oYardsToGo_From As XmlElement = oXMLDoc.CreateElement("", "YardsToGo_From", "")
                oYardsToGo_From.SetAttribute("value", txtYDGFromGSIS.Text)
                oPlayList.AppendChild(oYardsToGo_From)

                Dim oYardsToGo_To As XmlElement = oXMLDoc.CreateElement("", "YardsToGo_To", "")
                oYardsToGo_To.SetAttribute("value", txtYDGThruGSIS.Text)
                oPlayList.AppendChild(oYardsToGo_To)

                Dim oYardLine_From As XmlElement = oXMLDoc.CreateElement("", "Yardline_From", "")
                oYardLine_From.SetAttribute("value", txtYardLineFromGSIS.Text)
                oPlayList.AppendChild(oYardLine_From)

                Dim oYardLine_To As XmlElement = oXMLDoc.CreateElement("", "Yardline_To", "")
                oYardLine_To.SetAttribute("value", txtYardLineThruGSIS.Text)
                oPlayList.AppendChild(oYardLine_To)

                Dim oScoreDiff_From As XmlElement = oXMLDoc.CreateElement("", "ScoreDiff_From", "")
                oScoreDiff_From.SetAttribute("value", txtScoreDiffFromGSIS.Text)
                oPlayList.AppendChild(oScoreDiff_From)

                Dim oScoreDiff_To As XmlElement = oXMLDoc.CreateElement("", "ScoreDiff_To", "")
                oScoreDiff_To.SetAttribute("value", txtScoreDiffToGSIS.Text)
                oPlayList.AppendChild(oScoreDiff_To)

                Dim oTimeRemaining As XmlElement = oXMLDoc.CreateElement("", "TimeRemaining", "")
                oTimeRemaining.SetAttribute("value", txtTimeRemainingGSIS.Text)
                oPlayList.AppendChild(oTimeRemaining)

                Dim oPlayerId As XmlElement = oXMLDoc.CreateElement("", "PlayerId", "")
                ' The looked-up player id and the displayed player name are saved as separate
                ' elements; InitAdvancedSearchTab resets both to empty.
                oPlayerId.SetAttribute("value", mLookupPlayerId)
                oPlayList.AppendChild(oPlayerId)

                Dim oPlayerName As XmlElement = oXMLDoc.CreateElement("", "PlayerName", "")
                oPlayerName.SetAttribute("value", txtPlayerGSIS.Text)
                oPlayList.AppendChild(oPlayerName)

                Dim oCategory As XmlElement = oXMLDoc.CreateElement("", "StatCategory", "")
                Dim sCategory As String = ""
                ' The radio buttons are tested in this order; if none is checked the category is
                ' saved as an empty string.
                If radOffense.Checked Then
                    sCategory = "Offense"
                ElseIf radDefense.Checked Then
                    sCategory = "Defense"
                ElseIf radKicks.Checked Then
                    sCategory = "Kicks"
                ElseIf radTeam.Checked Then
                    sCategory = "Team"
                ElseIf radOther.Checked Then
                    sCategory = "Other"
                End If
                oCategory.SetAttribute("value", sCategory)
                oPlayList.AppendChild(oCategory)

                Dim oStatId As XmlElement = oXMLDoc.CreateElement("", "StatID", "")
                Dim sStatId As String = ""
                For Each oItem In lvwStatisticsGSIS.SelectedItems
                    ' Statistic names are joined with ";" rather than ",", so whatever reads this
                    ' element must split on semicolons.
                    sStatId = sStatId & IIf(sStatId = "", oItem.Text, ";" & oItem.Text)
                Next
                oStatId.SetAttribute("value", sStatId)
                oPlayList.AppendChild(oStatId)

                Dim oStatYards_From As XmlElement = oXMLDoc.CreateElement("", "StatYards_From", "")
                oStatYards_From.SetAttribute("value", txtYardsFromGSIS.Text)
                oPlayList.AppendChild(oStatYards_From)

                Dim oStatYards_To As XmlElement = oXMLDoc.CreateElement("", "StatYards_To", "")
                oStatYards_To.SetAttribute("value", txtYardsThruGSIS.Text)
                oPlayList.AppendChild(oStatYards_To)

                Dim oPlayerIdPP As XmlElement = oXMLDoc.CreateElement("", "PlayerIdPP", "")
                Dim sPlayerIdPP As String = ""

                ' Iterates all items of lstPlayersPP, not just the selected ones, and each must be
                ' a TextValuePair. Ids and names come from two passes over the same list, so the
                ' nth id matches the nth name.
                For Each oItemPP As TextValuePair In lstPlayersPP.Items
                    sPlayerIdPP = sPlayerIdPP & IIf(sPlayerIdPP = "", oItemPP.mValue, "," & oItemPP.mValue)
                Next
                oPlayerIdPP.SetAttribute("value", sPlayerIdPP)
                oPlayList.AppendChild(oPlayerIdPP)

                Dim oPlayerNamePP As XmlElement = oXMLDoc.CreateElement("", "PlayerNamePP", "")
                Dim sPlayerNamePP As String = ""

                For Each oItemPP As TextValuePair In lstPlayersPP.Items
                    sPlayerNamePP = sPlayerNamePP & IIf(sPlayerNamePP = "", oItemPP.mText, ";" & oItemPP.mText)
                Next
                oPlayerNamePP.SetAttribute("value", sPlayerNamePP)
                oPlayList.AppendChild(oPlayerNamePP)

                Dim oPPSearchType As XmlElement = oXMLDoc.CreateElement("", "PPSearchType", "")
                Dim sPPSearchType As String = ""
                ' Any state other than AND or OR checked is saved as "NOT".
                If radAndSearch.Checked Then
                    sPPSearchType = "AND"
                ElseIf radOrSearch.Checked Then
                    sPPSearchType = "OR"
                Else
                    sPPSearchType = "NOT"
                End If
                oPPSearchType.SetAttribute("value", sPPSearchType)
                oPlayList.AppendChild(oPPSearchType)

                Dim oPlayDescription As XmlElement = oXMLDoc.CreateElement("", "PlayDescription", "")
                oPlayDescription.SetAttribute("value", txtPlayDescGSIS.Text)
                oPlayList.AppendChild(oPlayDescription)

                Dim oMostRecentGamesFirst As XmlElement = oXMLDoc.CreateElement("", "MostRecentGamesFirst", "")
                ' The checkbox is stored as "1" or "0".
                oMostRecentGamesFirst.SetAttribute("value", IIf(chkSortMostRecentFirstGSIS.Checked, "1", "0"))
                oPlayList.AppendChild(oMostRecentGamesFirst)

                Dim oLoop As XmlElement = oXMLDoc.CreateElement("", "Loop", "")
                ' Loop and the element spelled "FulLScreen" are always written as "0".
                oLoop.SetAttribute("value", "0")
                oPlayList.AppendChild(oLoop)

                Dim oFullScreen As XmlElement = oXMLDoc.CreateElement("", "FulLScreen", "")
                oFullScreen.SetAttribute("value", "0")
                oPlayList.AppendChild(oFullScreen)

                ' Save is the last step, so an exception while building leaves no file; an
                ' existing file of that name is overwritten.
                oXMLDoc.Save(dlg.FileName)
                oXMLDoc = Nothing

            End If
            dlg.Dispose()
        Catch oEx As Exception
            NFLMessageBox.Messagebox.Show("Unable to save search parameters." & vbCrLf & vbCrLf & oEx.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try


    End Sub
    ''' <summary>
    ''' Reads a saved search file back into the form. The form is cleared only after Load succeeds,
    ''' so an unreadable file leaves the current criteria as they were. The form is cleared before
    ''' LoadSearchParameters, so any criterion missing from the file falls back to the cleared state
    ''' instead of keeping the old value.
    ''' </summary>
    Private Sub btnLoadSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadSearch.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim dlg As New OpenFileDialog
            dlg.Filter = "XML|*.xml"
            dlg.Title = "Open Saved Search parameters"
            dlg.ShowDialog()

            If dlg.FileName <> "" Then
                Dim oXdoc As New XmlDocument
                ' With no XmlResolver, Load does not fetch external DTDs or entities named in the
                ' file.
                oXdoc.XmlResolver = Nothing
                oXdoc.Load(dlg.FileName)
                btnClear_Click(Nothing, Nothing)
                LoadSearchParameters(oXdoc)
            End If

        Catch oEx As Exception
            NFLMessageBox.Messagebox.Show("Unable to load saved search parameters." & vbCrLf & vbCrLf & oEx.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Returns the text between successive pairs of double quotes and skips empty pairs. For the
    ''' input a "b" "" "cd" "e it returns "b" and "cd"; the last quote has no partner, so IndexOf
    ''' returns -1 and the loop ends. A string with no quote returns an empty list.
    ''' </summary>
    Public Function GetQuotedStrings(ByVal strSource As String) As ArrayList
        Dim objAryList As ArrayList
        Dim Quote As String = Chr(34)
        Dim intFirstQuote As Integer
        Dim intSecondQuote As Integer
        Dim intLastQuote As Integer

        objAryList = New ArrayList()

        If strSource.IndexOf(Quote) = -1 Then
            Return objAryList
        End If

        intFirstQuote = strSource.IndexOf(Quote)
        intSecondQuote = strSource.IndexOf(Quote, intFirstQuote + 1)
        intLastQuote = intSecondQuote

        Do While intFirstQuote <> -1 And intSecondQuote <> -1
            If intSecondQuote - intFirstQuote <> 1 Then
                objAryList.Add(strSource.Substring(intFirstQuote + 1, intSecondQuote - intFirstQuote - 1))
            End If
            ' The next search starts after the closing quote of the previous pair, so a closing
            ' quote is never reused as an opening one.
            intFirstQuote = strSource.IndexOf(Quote, intLastQuote + 1)
            intSecondQuote = strSource.IndexOf(Quote, intFirstQuote + 1)
            intLastQuote = intSecondQuote
        Loop

        Return objAryList
    End Function

    ''' <summary>
    ''' Joins the Tag of each selected item with commas and then trims the trailing comma, so tags 1
    ''' and 3 give "1,3,", then "1,3". An empty selection returns "".
    ''' </summary>
    Private Function GetCommaDelimitedList(ByRef oListView As ListView) As String
        Dim oItem As ListViewItem
        Dim sList As String = ""
        For Each oItem In oListView.SelectedItems
            sList = sList & oItem.Tag & ","
        Next
        If Microsoft.VisualBasic.Right(sList, 1) = "," Then sList = Microsoft.VisualBasic.Left(sList, sList.Length - 1)
        Return sList
    End Function

    'This function adds a parameters to the parameters list for a SQL command
    Private Sub AddParameter(ByRef oCommand As SqlCommand, ByVal isVarChar As Boolean, ByVal Name As String, ByVal Type As SqlDbType, ByVal Size As Integer, ByVal Value As Object)
        ' Size is passed only when isVarChar is True; otherwise the SqlParameter is built from
        ' name and type alone. The parameter is appended, so the order of calls sets the order in
        ' Parameters.
        Dim oParameter As SqlParameter

        If isVarChar Then
            oParameter = New SqlParameter(Name, Type, Size)
        Else
            oParameter = New SqlParameter(Name, Type)
        End If
        oParameter.Value = Value
        oCommand.Parameters.Add(oParameter)
    End Sub

    ''' <summary>
    ''' Each branch calls the tab's MouseEnter handler and then DoEvents so the tab repaints before
    ''' a possibly slow init runs, and each init runs only when its flag says the data is stale.
    ''' mInitializingPlaylists is True only while the playlist tree takes focus and reloads.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        'Initialize the search tab when selected
        If TabControl1.SelectedTab.Equals(tabBasic) And gInterfaceDevices.Count <> 0 Then
            CollapseTabs()
        ElseIf TabControl1.SelectedTab.Equals(tabGSIS) Then
            tabGSIS_MouseEnter(sender, e)
            Application.DoEvents()
            If gInitSearchTab Or gVideoPathDirty Then InitAdvancedSearchTab()
        ElseIf TabControl1.SelectedTab.Equals(tabPlaylists) Then
            tabPlaylists_MouseEnter(sender, e)
            Application.DoEvents()
            mInitializingPlaylists = True
            trvPlaylists.Focus()
            If gPlaylistsDirty Then InitPlaylistsTab()
            mInitializingPlaylists = False
        ElseIf TabControl1.SelectedTab.Equals(tabExplore) Then
            tabExplore_MouseEnter(sender, e)
            Application.DoEvents()
            If gExploreTabDirty Then
                ' The Explore view combo is reset to its first entry before InitExploreTab
                ' rebuilds the tab.
                cboViewExplore.SelectedIndex = 0
                InitExploreTab()
            End If
        ElseIf TabControl1.SelectedTab.Equals(tabSearchGradedPlays) Then
            tabSearchGradedPlays_MouseEnter(sender, e)
            Application.DoEvents()
            If gOfficialDBDirty Then
                InitOfficiatingSearchTab()
            End If
        ElseIf TabControl1.SelectedTab.Equals(tabTeam) Then
            CollapseTabs()
            If gInitTeamTab Or gVideoPathDirty Then InitTeamTab()
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the chosen league differs from gLeagueSearch, so the SelectedIndex change
    ''' that InitAdvancedSearchTab makes when it selects gLeagueSearch exits here at once.
    ''' </summary>
    Private Sub cboLeagueGSIS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLeagueGSIS.SelectedIndexChanged
        'Reinitialize the advanced search tab when the league is changed
        If mRefreshingDropdowns Then Exit Sub

        If cboLeagueGSIS.Text <> gLeagueSearch Then
            ' Disposing the connection and setting it to Nothing makes InitAdvancedSearchTab call
            ' connectToDB for the new league. gLeagueSearch must be set first, because both the
            ' league selection and the connection read it.
            If gOSqlConn IsNot Nothing Then gOSqlConn.Dispose() : gOSqlConn = Nothing
            gLeagueSearch = cboLeagueGSIS.Text
            InsertConfigValue("LeagueSearch", cboLeagueGSIS.Text, "User.config", "")
            InitAdvancedSearchTab()
            InitTeamTab()
        End If
    End Sub

    ''' <summary>
    ''' Turns off the search, save and load buttons and the criteria controls while the lists
    ''' reload.
    ''' </summary>
    Private Sub DisableSearchTab()

        'Disable interface controls on the advanced search tab
        btnSearch.Enabled = False
        btnClear.Enabled = False
        btnSaveSearch.Enabled = False
        btnLoadSearch.Enabled = False
        cboSeasonTypeGSIS.Enabled = False
        lvwSeasonGSIS.Enabled = False
        cboClubGSIS.Enabled = False
        lvwWeekGSIS.Enabled = False
        grpPlaySituation.Enabled = False
        grpPlayStatistics.Enabled = False
        grpBoxPP.Enabled = False
        grpPlayDescription.Enabled = False
    End Sub
    ''' <summary>
    ''' Besides mirroring DisableSearchTab, this also enables the two yards-to-go boxes, which
    ''' DisableSearchTab does not touch.
    ''' </summary>
    Private Sub EnableSearchTab()
        'Enable interface controls on the advanced search tab
        btnSearch.Enabled = True
        btnClear.Enabled = True
        btnSaveSearch.Enabled = True
        btnLoadSearch.Enabled = True
        cboSeasonTypeGSIS.Enabled = True
        lvwSeasonGSIS.Enabled = True
        cboClubGSIS.Enabled = True
        lvwWeekGSIS.Enabled = True
        grpPlaySituation.Enabled = True
        grpPlayStatistics.Enabled = True
        grpBoxPP.Enabled = True
        grpPlayDescription.Enabled = True
        txtYDGFromGSIS.Enabled = True
        txtYDGThruGSIS.Enabled = True
    End Sub

    ''' <summary>
    ''' A selected item is drawn CornflowerBlue only while the list has focus; otherwise it gets the
    ''' same dark grey as unselected items. The text is drawn in white.
    ''' </summary>
    Private Sub lstPlayersPP_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstPlayersPP.DrawItem
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected And lstPlayersPP.Focused Then
            e.Graphics.FillRectangle(Brushes.CornflowerBlue, New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
        Else

            Using oBrush As New SolidBrush(Color.FromArgb(75, 75, 75))
                e.Graphics.FillRectangle(oBrush, e.Bounds)
            End Using

        End If
        ' The count check keeps Items(e.Index) from running on an empty list, where DrawItem can
        ' still fire.
        If lstPlayersPP.Items.Count > 0 Then
            e.Graphics.DrawString(lstPlayersPP.Items(e.Index).ToString(), lstPlayersPP.Font, Brushes.White, e.Bounds.X, e.Bounds.Y)
        End If
    End Sub


    ''' <summary>
    ''' Selects the league, ensures an open connection, then reloads seasons, clubs, fixed lists and
    ''' statistics and resets the text fields. If connecting or opening fails, the method exits with
    ''' the controls still disabled and gInitSearchTab unchanged.
    ''' </summary>
    Private Sub InitAdvancedSearchTab()

        'Initialize the advanced search tab
        ' The search controls stay disabled while lists load, so no search or save can run against
        ' half-filled lists.
        DisableSearchTab()

        Me.Cursor = Cursors.WaitCursor
        Try
            Dim nIndex As Integer
            ' Falls back to the first league when gLeagueSearch is not in the list; the empty
            ' Catch lets an empty combo leave the selection unchanged.
            nIndex = cboLeagueGSIS.FindStringExact(gLeagueSearch)
            If nIndex <> -1 Then
                cboLeagueGSIS.SelectedIndex = nIndex
            Else
                cboLeagueGSIS.SelectedIndex = 0
            End If
        Catch ex As Exception
        End Try

        Try
            ' A new connection is made when none exists or when the current one was made for
            ' another league.
            If gOSqlConn Is Nothing Or gSqlConnLeague <> gLeagueSearch Then
                connectToDB(gLeagueSearch)
            End If
        Catch oEx As Exception
            Me.Cursor = Cursors.Arrow
            NFLMessageBox.Messagebox.Show("Error connecting to Gamevideo database" & vbCrLf & vbCrLf & oEx.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error, oEx)
            Exit Sub
        End Try
        'Connect to the GameVideo database

        Try
            gOSqlConn.Open()
        Catch oEx As Exception
            Me.Cursor = Cursors.Arrow
            NFLMessageBox.Messagebox.Show("Error connecting to Gamevideo database" & vbCrLf & vbCrLf & oEx.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error, oEx)
            Exit Sub
        End Try

        ' One command is reused: it runs p_getSeason first, then its CommandText is changed to
        ' p_getClub; CommandType is set once for both.
        Dim oSQLCmd As New SqlCommand("p_getSeason", gOSqlConn)
        Dim oSQLRdr As SqlDataReader
        Dim oItem As ListViewItem

        Try
            cboSeasonTypeGSIS.Items.Clear()
            cboSeasonTypeGSIS.Items.Add(New TextValuePair("0", "ALL"))
            cboSeasonTypeGSIS.Items.Add(New TextValuePair("PRE", "Preseason"))
            cboSeasonTypeGSIS.Items.Add(New TextValuePair("REG", "Regular"))
            cboSeasonTypeGSIS.Items.Add(New TextValuePair("POST", "Postseason"))

            ' Index 2 makes "Regular" the default season type.
            cboSeasonTypeGSIS.SelectedIndex = 2
            oSQLCmd.CommandType = CommandType.StoredProcedure

            'load up season list
            lvwSeasonGSIS.OwnerDraw = True

            ' Removes every item except the first, which this method never adds back, before
            ' appending the seasons from the database.
            Do While lvwSeasonGSIS.Items.Count > 1
                lvwSeasonGSIS.Items.Item(lvwSeasonGSIS.Items.Count - 1).Remove()
            Loop

            oSQLRdr = oSQLCmd.ExecuteReader

            While oSQLRdr.Read
                oItem = lvwSeasonGSIS.Items.Add(oSQLRdr("Season"))
                oItem.Tag = oSQLRdr("Season")
            End While

            oSQLRdr.Close()
            ' Selects the first season returned by p_getSeason; if it returns no rows, Items(1)
            ' throws and the Catch below reports the failure.
            lvwSeasonGSIS.Items(1).Selected = True

            'Load up play type list
            lvwVideoTypeGSIS.OwnerDraw = True
            Do While lvwVideoTypeGSIS.Items.Count > 1
                lvwVideoTypeGSIS.Items.Item(lvwVideoTypeGSIS.Items.Count - 1).Remove()
            Loop

            oItem = lvwVideoTypeGSIS.Items.Add("Offense")
            oItem.Tag = "1"
            oItem = lvwVideoTypeGSIS.Items.Add("Defense")
            oItem.Tag = "2"
            oItem = lvwVideoTypeGSIS.Items.Add("Kicks")
            oItem.Tag = "3"
            lvwVideoTypeGSIS.Items(0).Selected = True

            'load up Week list
            lvwWeekGSIS.OwnerDraw = True

            'Load up club list 
            cboClubGSIS.Items.Clear()
            cboClubGSIS.Items.Add(New TextValuePair("0", "ALL"))

            oSQLCmd.CommandText = "p_getClub"
            ' The season reader was closed first; this connection can run only one open reader at
            ' a time.
            oSQLRdr = oSQLCmd.ExecuteReader
            While oSQLRdr.Read
                cboClubGSIS.Items.Add(New TextValuePair(oSQLRdr("Club_Id"), oSQLRdr("Club_Name")))
            End While
            oSQLRdr.Close()
            cboClubGSIS.SelectedIndex = 0

            'Load up quarter list
            lvwQtrGSIS.OwnerDraw = True
            Do While lvwQtrGSIS.Items.Count > 1
                lvwQtrGSIS.Items.Item(lvwQtrGSIS.Items.Count - 1).Remove()
            Loop
            oItem = lvwQtrGSIS.Items.Add("1")
            oItem.Tag = "1"
            oItem = lvwQtrGSIS.Items.Add("2")
            oItem.Tag = "2"
            oItem = lvwQtrGSIS.Items.Add("3")
            oItem.Tag = "3"
            oItem = lvwQtrGSIS.Items.Add("4")
            oItem.Tag = "4"
            oItem = lvwQtrGSIS.Items.Add("OT")
            ' This one OT entry stands for periods 5 through 9 in a single tag.
            oItem.Tag = "5,6,7,8,9"
            lvwQtrGSIS.Items(0).Selected = True

            'Load up down list
            lvwDownGSIS.OwnerDraw = True
            Do While lvwDownGSIS.Items.Count > 1
                lvwDownGSIS.Items.Item(lvwDownGSIS.Items.Count - 1).Remove()
            Loop
            oItem = lvwDownGSIS.Items.Add("1")
            oItem.Tag = "1"
            oItem = lvwDownGSIS.Items.Add("2")
            oItem.Tag = "2"
            oItem = lvwDownGSIS.Items.Add("3")
            oItem.Tag = "3"
            oItem = lvwDownGSIS.Items.Add("4")
            oItem.Tag = "4"
            lvwDownGSIS.Items(0).Selected = True

            ' Statistics are loaded while the connection is still open; it is closed only after
            ' the text fields are reset.
            LoadStatistics()

            'Initialize "open text" fields such as player and yardline
            lstPlayersPP.Items.Clear()
            ' Defaults give wide ranges: yards to go 0 to 99, yard line -1 to 1, statistic yards
            ' -99 to 109.
            txtYDGFromGSIS.Text = "0"
            txtYDGThruGSIS.Text = "99"
            txtYardLineFromGSIS.Text = "-1"
            txtYardLineThruGSIS.Text = "1"
            txtPlayerGSIS.Text = ""
            mLookupPlayerId = ""
            txtYardsFromGSIS.Text = "-99"
            txtYardsThruGSIS.Text = "109"

            txtPlayDescGSIS.Text = ""

            gOSqlConn.Close()

            ' The flags are cleared only here, after every list has loaded, so any failure above
            ' leaves them set and the tab reloads next time.
            gInitSearchTab = False
            gVideoPathDirty = False
            EnableSearchTab()

            If gOldUI Then
                txtPlayerGSIS.BackColor = SystemColors.Control
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            NFLMessageBox.Messagebox.Show("Unable to initialize search tab." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            ' On failure, the pool for this connection string is cleared and the connection is
            ' closed, disposed and set to Nothing, so the next call builds a new one through
            ' connectToDB.
            If gOSqlConn IsNot Nothing Then
                SqlConnection.ClearPool(gOSqlConn)
                If gOSqlConn.State = ConnectionState.Open Then gOSqlConn.Close()
                gOSqlConn.Dispose()
                gOSqlConn = Nothing
            End If
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

End Class
