' Saves and restores the search form's filter settings as a flat XML file, and fills the search
' tab's controls with their starting lists and values. Saving builds one ContentType root element
' with one child per setting, and each child carries its data in a "value" attribute. Multi-select
' lists are joined with commas, except stat names and player names, which are joined with
' semicolons. Loading parses the file, resets the form through the Clear button handler and passes
' the document to LoadSearchParameters. Both paths then put the file name into the dialog title.
' Init sets refreshingDropdowns for its whole run and clears it in Finally, rebuilds teamLookup
' from API data, and finally calls SetFormDefaults.
Imports System.Drawing.Design
Imports System.Web.UI
Imports System.Windows.Forms.VisualStyles
Imports Microsoft.Win32
Imports SYRITRA.PowerPoint.Point
Imports CalmeTia.clsVideoSearch
Imports CalmeTia.MainForm
Imports CalmeTia.CalmeTiaAnywhere
Imports Telerik.WinControls.UI
Imports Telestration.DecimalExtensions
Imports Telestration.IntegerExtensions
Partial Public Class frmPlaySearch
    Inherits VisionDialogFormBase

#Region "Buttons"

    ''' <summary>
    ''' Writes each filter control's current state into a new XML file. A cancelled dialog leaves
    ''' FileName empty, so nothing is written. Any exception, including one from reading
    ''' SelectedItem on a drop-down with nothing selected, ends up in the Catch message box.
    ''' </summary>
    Private Sub rcbbtnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rcbbtnSave.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim sfd As New SaveFileDialog
            sfd.Filter = "XML|*.xml"
            sfd.Title = "Save Search parameters"
            ' The dialog result is not checked here; the empty FileName test below is what tells a
            ' cancel apart from a chosen file.
            sfd.ShowDialog()

            If sfd.FileName <> "" Then


                Dim xmlDoc As New System.Xml.XmlDocument
                ' The declaration is appended before the root element because an XmlDocument
                ' accepts a declaration only as its first node.
                Dim node As System.Xml.XmlNode = xmlDoc.CreateNode(Xml.XmlNodeType.XmlDeclaration, "", "")
                xmlDoc.AppendChild(node)

                'START
                Dim eltSearches As Xml.XmlElement
                ' Every setting below is appended to this root as its own element, named for the
                ' setting, with its data in the value attribute.
                eltSearches = xmlDoc.CreateElement("", "ContentType", "")
                eltSearches.SetAttribute("value", "Search")
                xmlDoc.AppendChild(eltSearches)

                Dim eltLeague As Xml.XmlElement
                eltLeague = xmlDoc.CreateElement("", "League", "")
                eltLeague.SetAttribute("value", rddlLeague.Text)
                eltSearches.AppendChild(eltLeague)

                Dim eltSeason As Xml.XmlElement
                eltSeason = xmlDoc.CreateElement("", "Season", "")
                Dim _strSeason As String = ""
                ' Seasons are saved by their display Text, so checking 2019 and 2020 gives
                ' "2019,2020". The IIf only keeps a comma off the front of the first item.
                For Each _ckBnSeason As Telerik.WinControls.UI.RadCheckedListDataItem In rckddlSeason.CheckedItems
                    _strSeason &= IIf(_strSeason = "", _ckBnSeason.Text, "," & _ckBnSeason.Text)
                Next
                eltSeason.SetAttribute("value", _strSeason)
                eltSearches.AppendChild(eltSeason)

                Dim eltSeasonType As Xml.XmlElement
                eltSeasonType = xmlDoc.CreateElement("", "SeasonType", "")
                ' This stores the item's Value rather than its caption. Init fills those values as
                ' 0, PRE, REG and POST.
                eltSeasonType.SetAttribute("value", rddlSeasonType.SelectedItem.Value)
                eltSearches.AppendChild(eltSeasonType)

                Dim eltWeek As Xml.XmlElement
                eltWeek = xmlDoc.CreateElement("", "Week", "")
                Dim _strWeek As String = ""
                For Each _ckBnWeek As Telerik.WinControls.UI.RadCheckedListDataItem In rckddlWeek.CheckedItems
                    ' Weeks are joined from each item's Value, not its Text, unlike seasons above.
                    _strWeek &= IIf(_strWeek = "", _ckBnWeek.Value, "," & _ckBnWeek.Value)
                Next
                eltWeek.SetAttribute("value", _strWeek)
                eltSearches.AppendChild(eltWeek)

                Dim eltConference As Xml.XmlElement
                eltConference = xmlDoc.CreateElement("", "Conference", "")
                ' Which drop-down is read depends on the league text. Init shows only the matching
                ' pair, so the saved value comes from the visible control.
                If rddlLeague.Text <> "NCAA" Then
                    eltConference.SetAttribute("value", rddlConference.SelectedItem.Text)
                Else
                    eltConference.SetAttribute("value", rddlConferenceNCAA.SelectedItem.Text)
                End If
                eltSearches.AppendChild(eltConference)

                Dim eltDivision As Xml.XmlElement
                eltDivision = xmlDoc.CreateElement("", "Division", "")
                If rddlLeague.Text <> "NCAA" Then
                    eltDivision.SetAttribute("value", rddlDivision.SelectedItem.Text)
                Else
                    eltDivision.SetAttribute("value", rddlDivisionNCAA.SelectedItem.Text)
                End If
                eltSearches.AppendChild(eltDivision)

                Dim eltClub As Xml.XmlElement
                eltClub = xmlDoc.CreateElement("", "ClubId", "")
                ' ClubId is the selected item's Value, which is "0" when the ALL entry that Init
                ' adds is selected.
                eltClub.SetAttribute("value", rddlClub.SelectedItem.Value)
                eltSearches.AppendChild(eltClub)

                Dim eltQuarter As Xml.XmlElement
                eltQuarter = xmlDoc.CreateElement("", "Quarter", "")
                Dim _strQuarter As String = ""
                For Each _ckBnQtr As Telerik.WinControls.UI.RadCheckedListDataItem In rckddlQuarter.CheckedItems

                    ' Quarters are saved from their Tag strings. Checking 1 and OT gives
                    ' "1,5,6,7,8,9", because OT's Tag already lists periods 5 to 9 with commas.
                    ' ALL is saved as "0".
                    _strQuarter &= IIf(_strQuarter = "", _ckBnQtr.Tag, "," & _ckBnQtr.Tag)

                Next
                eltQuarter.SetAttribute("value", _strQuarter)
                eltSearches.AppendChild(eltQuarter)

                Dim eltDown As Xml.XmlElement
                eltDown = xmlDoc.CreateElement("", "Down", "")
                Dim _strDown As String = ""
                For Each _ckBnDwn As Telerik.WinControls.UI.RadCheckedListDataItem In rckddlDown.CheckedItems

                    ' Downs follow the quarter pattern, so checking 2 and 3 gives "2,3" and ALL
                    ' gives "0".
                    _strDown &= IIf(_strDown = "", _ckBnDwn.Tag, "," & _ckBnDwn.Tag)

                Next
                eltDown.SetAttribute("value", _strDown)
                eltSearches.AppendChild(eltDown)

                Dim eltYardsToGoFrom As Xml.XmlElement
                eltYardsToGoFrom = xmlDoc.CreateElement("", "YardsToGo_From", "")
                ' The spinner's numeric Value becomes the attribute string through Visual Basic's
                ' implicit conversion.
                eltYardsToGoFrom.SetAttribute("value", rspnYardsToGoMin.Value)
                eltSearches.AppendChild(eltYardsToGoFrom)

                Dim eltYardsToGoTo As Xml.XmlElement
                eltYardsToGoTo = xmlDoc.CreateElement("", "YardsToGo_To", "")
                eltYardsToGoTo.SetAttribute("value", rspnYardsToGoMax.Value)
                eltSearches.AppendChild(eltYardsToGoTo)

                Dim eltYardLineFrom As Xml.XmlElement
                eltYardLineFrom = xmlDoc.CreateElement("", "Yardline_From", "")
                eltYardLineFrom.SetAttribute("value", rspnStartingYardLineMin.Value)
                eltSearches.AppendChild(eltYardLineFrom)

                Dim eltYardLineTo As Xml.XmlElement
                eltYardLineTo = xmlDoc.CreateElement("", "Yardline_To", "")
                eltYardLineTo.SetAttribute("value", rspnStartingYardLineMax.Text)
                eltSearches.AppendChild(eltYardLineTo)

                Dim eltScoreDiffFrom As Xml.XmlElement
                eltScoreDiffFrom = xmlDoc.CreateElement("", "ScoreDiff_From", "")
                eltScoreDiffFrom.SetAttribute("value", rspnStatsYardsMin.Value)
                eltSearches.AppendChild(eltScoreDiffFrom)

                Dim eltScoreDiffTo As Xml.XmlElement
                eltScoreDiffTo = xmlDoc.CreateElement("", "ScoreDiff_To", "")
                eltScoreDiffTo.SetAttribute("value", rspnStatsYardsMax.Value)
                eltSearches.AppendChild(eltScoreDiffTo)

                Dim eltTimeRemaining As Xml.XmlElement
                eltTimeRemaining = xmlDoc.CreateElement("", "TimeRemaining", "")
                eltTimeRemaining.SetAttribute("value", rtxtClockTime.Text)
                eltSearches.AppendChild(eltTimeRemaining)

                Dim eltPlayer As Xml.XmlElement
                eltPlayer = xmlDoc.CreateElement("", "PlayerId", "")
                ' lookupPlayerId is the id behind the single-player text box. Init clears it
                ' together with rtxtPlayer, so the id and the name are written as a pair.
                eltPlayer.SetAttribute("value", lookupPlayerId)

                eltSearches.AppendChild(eltPlayer)

                Dim eltPlayerName As Xml.XmlElement
                eltPlayerName = xmlDoc.CreateElement("", "PlayerName", "")
                eltPlayerName.SetAttribute("value", rtxtPlayer.Text)

                eltSearches.AppendChild(eltPlayerName)

                Dim eltStatsCategory As Xml.XmlElement
                eltStatsCategory = xmlDoc.CreateElement("", "StatCategory", "")

                Dim _statsCategory = rddlStatsCategory.SelectedItem.Text
                eltStatsCategory.SetAttribute("value", _statsCategory)

                eltSearches.AppendChild(eltStatsCategory)

                Dim eltStats As Xml.XmlElement
                eltStats = xmlDoc.CreateElement("", "StatID", "")
                Dim _strStats As String = ""
                For Each _ckBnStats As Telerik.WinControls.UI.RadCheckedListDataItem In rddchkStatistics.CheckedItems

                    ' Stat names are joined with ";" rather than ",", so checking two stats A and
                    ' B gives "A;B". Whatever reads this element must split on semicolons.
                    _strStats &= IIf(_strStats = "", _ckBnStats.Text, ";" & _ckBnStats.Text)

                Next
                eltStats.SetAttribute("value", _strStats)
                eltSearches.AppendChild(eltStats)

                Dim eltStatsYardsFrom As Xml.XmlElement
                eltStatsYardsFrom = xmlDoc.CreateElement("", "StatYards_From", "")
                eltStatsYardsFrom.SetAttribute("value", rspnStatsYardsMin.Value)

                eltSearches.AppendChild(eltStatsYardsFrom)

                Dim eltStatsYardsTo As Xml.XmlElement
                eltStatsYardsTo = xmlDoc.CreateElement("", "StatYards_To", "")
                eltStatsYardsTo.SetAttribute("value", rspnStatsYardsMax.Value)

                eltSearches.AppendChild(eltStatsYardsTo)

                Dim eltPlayerPP As Xml.XmlElement
                eltPlayerPP = xmlDoc.CreateElement("", "PlayerIdPP", "")
                Dim _strPlayerId As String = ""
                ' Every entry in rlstPlayers is saved, whether or not it is selected. Ids come
                ' from Value and are joined with commas.
                For Each _ckBnStats As Telerik.WinControls.UI.RadListDataItem In rlstPlayers.Items
                    _strPlayerId &= IIf(_strPlayerId = "", _ckBnStats.Value, "," & _ckBnStats.Value)
                Next
                eltPlayerPP.SetAttribute("value", _strPlayerId)
                eltSearches.AppendChild(eltPlayerPP)

                Dim eltPlayerPPName As Xml.XmlElement
                eltPlayerPPName = xmlDoc.CreateElement("", "PlayerNamePP", "")
                Dim _strPlayerName As String = ""
                ' Names come from the same list in the same order but are joined with semicolons,
                ' so the nth name belongs to the nth id above.
                For Each _ckBnStats As Telerik.WinControls.UI.RadListDataItem In rlstPlayers.Items
                    _strPlayerName &= IIf(_strPlayerName = "", _ckBnStats.Text, ";" & _ckBnStats.Text)
                Next
                eltPlayerPPName.SetAttribute("value", _strPlayerName)
                eltSearches.AppendChild(eltPlayerPPName)

                Dim eltPPSearchType As Xml.XmlElement
                eltPPSearchType = xmlDoc.CreateElement("", "PPSearchType", "")
                Dim _strtoggle = ""
                ' AND is written when its toggle is on, else OR when that toggle is on. NOT is
                ' written in every other case, including when neither of those two toggles is on.
                If rtbPlayersAnd.ToggleState = Telerik.WinControls.Enumerations.ToggleState.On Then
                    _strtoggle = "AND"
                ElseIf rtbPlayersOr.ToggleState = Telerik.WinControls.Enumerations.ToggleState.On Then
                    _strtoggle = "OR"
                Else
                    _strtoggle = "NOT"
                End If
                eltPPSearchType.SetAttribute("value", _strtoggle)
                eltSearches.AppendChild(eltPPSearchType)

                Dim eltPlayDescription As Xml.XmlElement
                eltPlayDescription = xmlDoc.CreateElement("", "PlayDescription", "")
                eltPlayDescription.SetAttribute("value", rtxtPlayDescription.Text)
                eltSearches.AppendChild(eltPlayDescription)

                Dim eltRecentGames As Xml.XmlElement
                eltRecentGames = xmlDoc.CreateElement("", "MostRecentGamesFirst", "")
                ' MostRecentGamesFirst, Loop and FullScreen are written as "0" whatever the form
                ' shows.
                eltRecentGames.SetAttribute("value", "0")

                eltSearches.AppendChild(eltRecentGames)

                Dim eltLoop As Xml.XmlElement
                eltLoop = xmlDoc.CreateElement("", "Loop", "")
                eltLoop.SetAttribute("value", "0")
                eltSearches.AppendChild(eltLoop)

                Dim eltFullScreen As Xml.XmlElement
                eltFullScreen = xmlDoc.CreateElement("", "FullScreen", "")
                eltFullScreen.SetAttribute("value", "0")
                eltSearches.AppendChild(eltFullScreen)

                ' The whole document goes to disk in this one call. If it throws, the Catch
                ' reports the error and the dialog title is left unchanged.
                xmlDoc.Save(sfd.FileName)
                xmlDoc = Nothing

                ' The title becomes the base title plus the file name without its extension, so
                ' MySearch.xml yields "<base> - MySearch".
                rlblDialogTitle.Text = String.Format("{0} - {1}", formTitleBase, System.IO.Path.GetFileNameWithoutExtension(sfd.FileName))

            End If
            sfd.Dispose()

        Catch ex As Exception
            ' Building or saving failures show the exception message with an exclamation icon. The
            ' form's controls are not modified by this method, so they keep their values.
            Telerik.WinControls.RadMessageBox.Show("Unable to save search parameters." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
        Finally
            ' The arrow cursor comes back whether the save succeeded, failed or was cancelled.
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Reads a saved search file back into the form. The parsed XML is applied only after the form
    ''' has been cleared.
    ''' </summary>
    Private Sub rcbbtnLoad_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rcbbtnLoad.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim ofd As New OpenFileDialog
            ofd.Filter = "XML|*.xml"
            ofd.Title = "Open Saved Search parameters"
            ofd.ShowDialog()
            If ofd.FileName <> "" Then
                Dim xmlDoc As New System.Xml.XmlDocument
                ' Load throws on a missing or malformed file before the clear below runs, so a bad
                ' file leaves the current filters in place.
                xmlDoc.Load(ofd.FileName)

                'START
                rcbbtnClear_Click(Nothing, Nothing)
                ' The form is first reset through the Clear button handler, and
                ' LoadSearchParameters then applies the document on top of that reset state.
                LoadSearchParameters(xmlDoc)
                ' The title is updated only once loading has returned without an exception.
                rlblDialogTitle.Text = String.Format("{0} - {1}", formTitleBase, System.IO.Path.GetFileNameWithoutExtension(ofd.FileName))
            End If

        Catch ex As Exception
            Telerik.WinControls.RadMessageBox.Show("Unable to load saved search parameters." & vbCrLf & vbCrLf & ex.Message, gAppName,
               MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)

        Finally
            ' Finally restores the cursor on success, cancel and error alike.
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Public Sub StyleButton(btn As Telerik.WinControls.UI.RadToggleButton)

    End Sub

#End Region

#Region "Initialize Search Tab"

    ''' <summary>
    ''' Repopulates the search tab's drop-downs, lists and spinners. refreshingDropdowns stays True
    ''' the whole time and is cleared in Finally, even when the early Returns below exit the method.
    ''' Those Returns also skip SetFormDefaults, because that call sits after the Try block.
    ''' </summary>
    Private Sub Init()
        refreshingDropdowns = True
        Cursor = Cursors.WaitCursor
        'populate search tab

        rpgvwSearchPages.SelectedPage = rpgvwGamesPlayStats

        ''default drop down
        Try
            ' The league is matched to gLeagueSearch by exact text, falling back to the first
            ' item. Any exception here is ignored, so initialization goes on.
            Dim index As Integer = rddlLeague.FindStringExact(gLeagueSearch)
            If index <> -1 Then
                rddlLeague.SelectedIndex = index
            Else
                rddlLeague.SelectedIndex = 0
            End If

        Catch ex As Exception

        End Try

        Try
            ' NCAA shows the NCAA-specific conference and division drop-downs and hides the
            ' general ones; every other league does the reverse. The save handler reads whichever
            ' pair matches the league text.
            If rddlLeague.Text = "NCAA" Then
                rlblDivision.Text = "Division:"
                rlblConference.Text = "Conference:"
                rddlConferenceNCAA.Visible = True
                rddlConference.Visible = False
                rddlDivisionNCAA.Visible = True
                rddlDivision.Visible = False

            Else
                rlblDivision.Text = "Conference:"
                rlblConference.Text = "Division:"
                rddlConferenceNCAA.Visible = False
                rddlConference.Visible = True
                rddlDivisionNCAA.Visible = False
                rddlDivision.Visible = True
            End If

            rddlSeasonType.Items.Clear()
            rddlSeasonType.Items.Add(New RadListDataItem("ALL", "0"))
            rddlSeasonType.Items.Add(New RadListDataItem("Preseason", "PRE"))
            rddlSeasonType.Items.Add(New RadListDataItem("Regular", "REG"))
            rddlSeasonType.Items.Add(New RadListDataItem("Postseason", "POST"))
            ' Index 2 is the Regular entry, so REG is the default season type.
            rddlSeasonType.SelectedIndex = 2

            LoadWeeks()


            rckddlSeason.Items.Clear()

            Dim certSeasons As List(Of String) = Nothing
            Try
                ' If the seasons call throws, a notice is shown and Init returns. Finally still
                ' resets the cursor and the flag, but every control after this point keeps its
                ' earlier contents.
                certSeasons = API.GetSeasons(gLeagueSearch)
            Catch ex As Exception
                Telerik.WinControls.RadMessageBox.Show("SYRITRA Vision Data API service is not reachable. Application will operate with limited features.", gAppName,
                   MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Info)
                Return
            End Try

            For Each _season As String In certSeasons
                rckddlSeason.Items.Add(New RadListDataItem(_season, _season))
            Next

            ' An empty season list gets the same notice and early return as an unreachable
            ' service.
            If rckddlSeason.Items.Count > 0 Then
                rckddlSeason.Items(0).Selected = True
            Else
                Telerik.WinControls.RadMessageBox.Show("SYRITRA Vision Data API service is not reachable. Application will operate with limited features.",
                                   gAppName,
                                   MessageBoxButtons.OK,
                                   Telerik.WinControls.RadMessageIcon.Info)
                Return
            End If

            If rddlPlaySituationPlayType.Items.Count > 0 Then
                rddlPlaySituationPlayType.Items(0).Selected = True
            End If

            ' teamLookup is rebuilt from scratch on each Init and keyed by each Team's ToString.
            teamLookup.Clear()

            'control (combo box)team list
            rddlClub.Items.Clear()
            rddlClub.Items.Add(New RadListDataItem("ALL", "0"))
            For Each _club In API.GetClubs(gLeagueSearch)
                rddlClub.Items.Add(New RadListDataItem(_club.Club_Name, _club.Club_Id))
                Dim _division As String
                ' The division "OTHER" becomes "Other". A conference equal to DBNull.Value's
                ' string form becomes "Other". An Independent conference gets its division
                ' appended, so Independent with division OTHER becomes "Independent - Division
                ' Other".
                If _club.Division = "OTHER" Then
                    _division = "Other"
                Else
                    _division = _club.Division.ToString
                End If

                Dim _conference As String
                If _club.Conference = System.DBNull.Value.ToString Then
                    _conference = "Other"
                Else
                    _conference = _club.Conference
                    If _conference.Equals("Independent") Then
                        _conference = "Independent - Division " & _division
                    End If
                End If
                ' For this one league text, the division is prefixed with its conference, so
                ' conference X with division North becomes "X North". Same-named divisions from
                ' different conferences therefore stay separate entries.
                If rddlLeague.Text = "SYRITRA" Then
                    _division = _conference & " " & _division
                End If

                ' The Team holds the division and conference after these adjustments, so the
                ' drop-downs built below show the adjusted names.
                Dim _team As GSISClass.Team = New GSISClass.Team(_division, _conference, _club.Club_Name, _club.Club_Id)

                teamLookup.Add(_team.ToString, _team)
            Next

            rddlClub.SelectedIndex = 0

            ' All four conference and division drop-downs are reset to a lone ALL entry before any
            ' are filled. Only the pair for the current league receives team data below.
            rddlDivisionNCAA.Items.Clear()
            rddlDivisionNCAA.Items.Add("ALL")
            rddlDivisionNCAA.SelectedIndex = 0
            rddlConferenceNCAA.Items.Clear()
            rddlConferenceNCAA.Items.Add("ALL")
            rddlConferenceNCAA.SelectedIndex = 0

            rddlConference.Items.Clear()
            rddlConference.Items.Add("ALL")
            rddlConference.SelectedIndex = 0
            rddlDivision.Items.Clear()
            rddlDivision.Items.Add("ALL")
            rddlDivision.SelectedIndex = 0

            'iterate through team list and load drop downs

            Dim divisionList As New List(Of String)

            ' Teams are visited in conference order, so conferences are appended after ALL in
            ' sorted order. Divisions are collected once each into divisionList and sorted
            ' separately below.
            For Each _team As GSISClass.Team In teamLookup.Values.OrderBy(Function(x) x.Conference)
                If Not divisionList.Contains(_team.Division) Then
                    divisionList.Add(_team.Division)
                End If

                If rddlLeague.Text = "NCAA" Then
                    If Not rddlConferenceNCAA.Items.Contains(_team.Conference) Then
                        rddlConferenceNCAA.Items.Add(_team.Conference)
                    End If
                Else
                    If Not rddlConference.Items.Contains(_team.Conference) Then
                        rddlConference.Items.Add(_team.Conference)
                    End If
                End If
            Next

            ' After sorting, "Other" falls among the real divisions by its spelling, and the whole
            ' list is appended after ALL.
            divisionList.Sort()
            If rddlLeague.Text = "NCAA" Then
                rddlDivisionNCAA.Items.AddRange(divisionList.ToArray)
            Else
                rddlDivision.Items.AddRange(divisionList.ToArray)
                rddlDivision.SelectedIndex = 0
            End If

            rckddlQuarter.Items.Clear()
            ' Each quarter shows its caption as Text, while the save handler writes its Tag. ALL
            ' starts checked through the True constructor argument, and OT's Tag covers periods 5
            ' to 9.
            Dim rlddQtr = New Telerik.WinControls.UI.RadCheckedListDataItem("ALL", True)
            rlddQtr.Tag = "0"

            rckddlQuarter.Items.Add(rlddQtr)
            rlddQtr = New Telerik.WinControls.UI.RadCheckedListDataItem("1", False)
            rlddQtr.Tag = "1"
            rckddlQuarter.Items.Add(rlddQtr)
            rlddQtr = New Telerik.WinControls.UI.RadCheckedListDataItem("2", False)
            rlddQtr.Tag = "2"
            rckddlQuarter.Items.Add(rlddQtr)
            rlddQtr = New Telerik.WinControls.UI.RadCheckedListDataItem("3", False)
            rlddQtr.Tag = "3"
            rckddlQuarter.Items.Add(rlddQtr)
            rlddQtr = New Telerik.WinControls.UI.RadCheckedListDataItem("4", False)
            rlddQtr.Tag = "4"
            rckddlQuarter.Items.Add(rlddQtr)
            rlddQtr = New Telerik.WinControls.UI.RadCheckedListDataItem("OT", False)
            rlddQtr.Tag = "5,6,7,8,9"
            rckddlQuarter.Items.Add(rlddQtr)

            rckddlDown.Items.Clear()
            ' Downs use the same Text and Tag split as quarters, with ALL checked and downs 1 to 4
            ' unchecked.
            Dim rlddDwn = New Telerik.WinControls.UI.RadCheckedListDataItem("ALL", True)
            rlddDwn.Tag = "0"
            rckddlDown.Items.Add(rlddDwn)
            rlddDwn = New Telerik.WinControls.UI.RadCheckedListDataItem("1", False)
            rlddDwn.Tag = "1"
            rckddlDown.Items.Add(rlddDwn)
            rlddDwn = New Telerik.WinControls.UI.RadCheckedListDataItem("2", False)
            rlddDwn.Tag = "2"
            rckddlDown.Items.Add(rlddDwn)
            rlddDwn = New Telerik.WinControls.UI.RadCheckedListDataItem("3", False)
            rlddDwn.Tag = "3"
            rckddlDown.Items.Add(rlddDwn)
            rlddDwn = New Telerik.WinControls.UI.RadCheckedListDataItem("4", False)
            rlddDwn.Tag = "4"
            rckddlDown.Items.Add(rlddDwn)

            ' The statistics list is reloaded for whichever category the drop-down currently
            ' shows.
            LoadStatistics(rddlStatsCategory.Text)


            'clear players list
            rlstPlayers.Items.Clear()

            rspnYardsToGoMin.Value = 0

            rspnYardsToGoMax.Value = 99

            ' Both yard-line spinners allow -99 to 109. Their ranges are set before their values,
            ' and the defaults then form a window from -1 to 1.
            rspnStartingYardLineMin.Minimum = -99
            rspnStartingYardLineMin.Maximum = 109
            rspnStartingYardLineMax.Minimum = -99
            rspnStartingYardLineMax.Maximum = 109
            rspnStartingYardLineMin.Value = -1
            rspnStartingYardLineMax.Value = 1
            rtxtPlayer.Text = ""
            lookupPlayerId = ""

            ' The stats-yards spinners default to their full -99 to 109 range, which is the widest
            ' setting they allow.
            rspnStatsYardsMin.Minimum = -99
            rspnStatsYardsMin.Maximum = 109
            rspnStatsYardsMax.Minimum = -99
            rspnStatsYardsMax.Maximum = 109
            rspnStatsYardsMin.Value = -99
            rspnStatsYardsMax.Value = 109
            rtxtPlayDescription.Text = ""
            ' The clock filter starts at 15:00.
            rtxtClockTime.Text = "15:00"
            rddlSituation.SelectedIndex = 0
            ' Both global flags are cleared only on this success path; an exception above leaves
            ' them as they were.
            gInitSearchTab = False
            gVideoPathDirty = False
        Catch ex As Exception
            ' The cursor is reset before the error box so the user doesn't see a wait cursor while
            ' reading it. Finally resets it again afterwards.
            Cursor = Cursors.Arrow
            Telerik.WinControls.RadMessageBox.Show("Unable to initialize search tab." & vbCrLf & vbCrLf & ex.Message, gAppName,
               MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            Cursor = Cursors.Arrow
            refreshingDropdowns = False
        End Try
        ' This runs after a normal finish and after a caught exception, but not after either early
        ' Return inside the Try.
        SetFormDefaults()
    End Sub

#End Region

End Class
