' Loads a saved search description from XML into the GSIS search controls, builds and indents an
' error XML document, applies camera-angle checkbox settings, and switches a training video mode
' on and off. LoadSearchParameters reads every value first and only then writes to the form,
' filling blanks with fixed defaults and falling back to a fixed list index when a saved value
' matches nothing. CreateErrorXML builds its document and hands the text to FormatXML for
' indenting. Entering training video mode saves the mute state and top and bottom sizes, and
' exiting restores them, so the two branches must run as a pair. DataArrived writes captured bytes
' into m_Fifo and Filler drains them, sampling levels into _audio_levels under _mutex.
#Region " Imports "

Imports System.IO
Imports System.Management
Imports System.Xml
Imports System.ServiceModel
Imports System.Reflection
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.ComponentModel
Imports System.Security
Imports System.Net.Mail
Imports System.Web
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports NFLViewer.MP4
Imports NFLMessageBox

#End Region

Partial Public Class Form1

#Region " Methods "


    ''' <summary>
    ''' Expects a document whose root element is ContentType with value="Search", each parameter
    ''' being a child element carrying a "value" attribute. All values are gathered before any
    ''' control changes, so a malformed node fails before the form is touched. A failure later in
    ''' the population steps leaves the controls that were already set as they are.
    ''' </summary>
    Private Sub LoadSearchParameters(ByVal oDoc As XmlDocument)

        ' Read the search parameters from the xml doc and populate the search form with them
        Try

            ' Extract the necessary values from the document

            Dim nodeContentType As XmlNode 'ContentType Node
            Dim nodeLeague As XmlNode 'League Node
            Dim nodeSeason As XmlNode 'Season Node
            Dim nodeSeasonType As XmlNode 'Season Type Node
            Dim nodeWeek As XmlNode 'Week Node
            Dim nodeClubId As XmlNode 'Club ID Node
            Dim nodeVideoType As XmlNode 'Video Type Node
            Dim nodeQuarter As XmlNode 'Quarter Node
            Dim nodeDown As XmlNode 'Down Node
            Dim nodeYTGFrom As XmlNode 'YardsToGoFrom Node
            Dim nodeYTGThru As XmlNode 'YardsToGoThru Node
            Dim nodeYardlineFrom As XmlNode 'Yardline From Node
            Dim nodeYardlineThru As XmlNode 'Yardline Thru Node
            Dim nodeScoreDiffFrom As XmlNode 'Score Diff From Node
            Dim nodeScoreDiffThru As XmlNode 'Score Diff Thru Node
            Dim nodeTimeoutsRemaining As XmlNode 'Timeouts Remaining Node
            Dim nodeTimeRemaining As XmlNode 'Time Remaining Node
            Dim nodePlayerID As XmlNode 'Player Node
            Dim nodePlayerName As XmlNode 'Player Name Node
            Dim nodeStatCategory As XmlNode 'Stat Category Node
            Dim nodeStatId As XmlNode 'Stat ID Node
            Dim nodeStatYardsFrom As XmlNode 'Stat Yards From Node
            Dim nodeStatYardsThru As XmlNode 'Stat Yards Thru Node
            Dim nodePlayerIDPP As XmlNode 'Player id's
            Dim nodePlayerNamePP As XmlNode 'Player names
            Dim nodeSearchTypePP As XmlNode 'Search type
            Dim nodePlayDescription As XmlNode
            Dim nodeMostRecentGamesFirst As XmlNode
            Dim nodeLoop As XmlNode
            ' Each string starts empty so a missing node reads the same as an absent value, and
            ' the defaults block below then fills in the range fields.
            Dim strLeague As String = ""
            Dim strSeason As String = ""
            Dim strSeasonType As String = ""
            Dim strWeek As String = ""
            Dim strClubId As String = ""
            Dim strVideoType As String = ""
            Dim strQuarter As String = ""
            Dim strDown As String = ""
            Dim strYTGFrom As String = ""
            Dim strYTGThru As String = ""
            Dim strYardlineFrom As String = ""
            Dim strYardlineThru As String = ""
            Dim strScoreDiffFrom As String = ""
            Dim strScoreDiffThru As String = ""
            Dim strTimeoutsRemaining As String = ""
            Dim strTimeRemaining As String = ""
            Dim strPlayerId As String = ""
            Dim strPlayerName As String = ""
            Dim strStatCategory As String = ""
            Dim strStatID As String = ""
            Dim strStatYardsFrom As String = ""
            Dim strStatYardsThru As String = ""
            Dim strPlayerIdPP As String = ""
            Dim strPlayerNamePP As String = ""
            Dim strSearchTypePP As String = ""
            Dim strPlayDescription As String = ""
            ' These stay False unless their node exists. The assignment from the attribute text
            ' relies on VB's string-to-Boolean conversion, so "True" and "False" convert, and
            ' other text throws into the catch below.
            Dim bMostRecentGamesFirst As Boolean = False
            Dim bLoop As Boolean = False

            ' bFound is reset before each lookup block and decides whether that block falls back
            ' to a fixed default item.
            Dim bFound As Boolean
            Dim itmFound As ListViewItem
            ' nIndex holds the FindStringExact result for the league combo, where -1 means no
            ' exact match.
            Dim nIndex As Integer = -1

            ' Extract elements from doc
            nodeContentType = oDoc.SelectSingleNode("ContentType")
            ' If the root is not named ContentType, nodeContentType is Nothing and this line
            ' raises a NullReferenceException, which the outer Catch rewraps like the explicit
            ' mismatch throw.
            If nodeContentType.Attributes("value").Value <> "Search" Then
                Throw New Exception("Invalid search parameter data.")
            End If

            ' Each child is optional: SelectSingleNode returns Nothing when the element is absent,
            ' and the reads below test for that before touching the attribute.
            nodeLeague = nodeContentType.SelectSingleNode("League")

            nodeSeason = nodeContentType.SelectSingleNode("Season")
            nodeSeasonType = nodeContentType.SelectSingleNode("SeasonType")
            nodeWeek = nodeContentType.SelectSingleNode("Week")
            nodeClubId = nodeContentType.SelectSingleNode("ClubId")
            nodeVideoType = nodeContentType.SelectSingleNode("VideoType")
            nodeQuarter = nodeContentType.SelectSingleNode("Quarter")
            nodeDown = nodeContentType.SelectSingleNode("Down")
            nodeYTGFrom = nodeContentType.SelectSingleNode("YardsToGo_From")
            nodeYTGThru = nodeContentType.SelectSingleNode("YardsToGo_To")
            nodeYardlineFrom = nodeContentType.SelectSingleNode("Yardline_From")
            nodeYardlineThru = nodeContentType.SelectSingleNode("Yardline_To")
            nodeScoreDiffFrom = nodeContentType.SelectSingleNode("ScoreDiff_From")
            nodeScoreDiffThru = nodeContentType.SelectSingleNode("ScoreDiff_To")
            nodeTimeoutsRemaining = nodeContentType.SelectSingleNode("TimeoutsRemaining")
            nodeTimeRemaining = nodeContentType.SelectSingleNode("TimeRemaining")
            nodePlayerID = nodeContentType.SelectSingleNode("PlayerId")
            nodePlayerName = nodeContentType.SelectSingleNode("PlayerName")
            nodeStatCategory = nodeContentType.SelectSingleNode("StatCategory")
            nodeStatId = nodeContentType.SelectSingleNode("StatID")
            nodeStatYardsFrom = nodeContentType.SelectSingleNode("StatYards_From")
            nodeStatYardsThru = nodeContentType.SelectSingleNode("StatYards_To")
            nodePlayerIDPP = nodeContentType.SelectSingleNode("PlayerIdPP")
            nodePlayerNamePP = nodeContentType.SelectSingleNode("PlayerNamePP")
            nodeSearchTypePP = nodeContentType.SelectSingleNode("PPSearchType")
            nodePlayDescription = nodeContentType.SelectSingleNode("PlayDescription")
            nodeMostRecentGamesFirst = nodeContentType.SelectSingleNode("MostRecentGamesFirst")
            nodeLoop = nodeContentType.SelectSingleNode("Loop")

            ' Read the values from the nodes
            If nodeLeague IsNot Nothing Then strLeague = nodeLeague.Attributes("value").Value
            If nodeSeason IsNot Nothing Then strSeason = nodeSeason.Attributes("value").Value
            If nodeSeasonType IsNot Nothing Then strSeasonType = nodeSeasonType.Attributes("value").Value
            If nodeWeek IsNot Nothing Then strWeek = nodeWeek.Attributes("value").Value
            If nodeClubId IsNot Nothing Then strClubId = nodeClubId.Attributes("value").Value
            If nodeVideoType IsNot Nothing Then strVideoType = nodeVideoType.Attributes("value").Value
            If nodeQuarter IsNot Nothing Then strQuarter = nodeQuarter.Attributes("value").Value
            If nodeDown IsNot Nothing Then strDown = nodeDown.Attributes("value").Value
            If nodeYTGFrom IsNot Nothing Then strYTGFrom = nodeYTGFrom.Attributes("value").Value
            If nodeYTGThru IsNot Nothing Then strYTGThru = nodeYTGThru.Attributes("value").Value
            If nodeYardlineFrom IsNot Nothing Then strYardlineFrom = nodeYardlineFrom.Attributes("value").Value
            If nodeYardlineThru IsNot Nothing Then strYardlineThru = nodeYardlineThru.Attributes("value").Value
            If nodeScoreDiffFrom IsNot Nothing Then strScoreDiffFrom = nodeScoreDiffFrom.Attributes("value").Value
            If nodeScoreDiffThru IsNot Nothing Then strScoreDiffThru = nodeScoreDiffThru.Attributes("value").Value
            If nodeTimeoutsRemaining IsNot Nothing Then strTimeoutsRemaining = nodeTimeoutsRemaining.Attributes("value").Value
            If nodeTimeRemaining IsNot Nothing Then strTimeRemaining = nodeTimeRemaining.Attributes("value").Value
            If nodePlayerID IsNot Nothing Then strPlayerId = nodePlayerID.Attributes("value").Value
            If nodePlayerName IsNot Nothing Then strPlayerName = nodePlayerName.Attributes("value").Value
            If nodeStatCategory IsNot Nothing Then strStatCategory = nodeStatCategory.Attributes("value").Value
            If nodeStatId IsNot Nothing Then strStatID = nodeStatId.Attributes("value").Value
            If nodeStatYardsFrom IsNot Nothing Then strStatYardsFrom = nodeStatYardsFrom.Attributes("value").Value
            If nodeStatYardsThru IsNot Nothing Then strStatYardsThru = nodeStatYardsThru.Attributes("value").Value
            If nodePlayerIDPP IsNot Nothing Then strPlayerIdPP = nodePlayerIDPP.Attributes("value").Value
            If nodePlayerNamePP IsNot Nothing Then strPlayerNamePP = nodePlayerNamePP.Attributes("value").Value
            If nodeSearchTypePP IsNot Nothing Then strSearchTypePP = nodeSearchTypePP.Attributes("value").Value
            If nodePlayDescription IsNot Nothing Then strPlayDescription = nodePlayDescription.Attributes("value").Value
            If nodeMostRecentGamesFirst IsNot Nothing Then bMostRecentGamesFirst = nodeMostRecentGamesFirst.Attributes("value").Value
            If nodeLoop IsNot Nothing Then bLoop = nodeLoop.Attributes("value").Value

            ' Set some defaults
            If strTimeRemaining = "" Then strTimeRemaining = "15:00" ' This will set the time range from 0 to 15:00
            If strYTGFrom = "" Then strYTGFrom = "0"
            If strYTGThru = "" Then strYTGThru = "99"
            If strYardlineFrom = "" Then strYardlineFrom = "-1"
            If strYardlineThru = "" Then strYardlineThru = "1"
            If strScoreDiffFrom = "" Then strScoreDiffFrom = "-99"
            If strScoreDiffThru = "" Then strScoreDiffThru = "99"
            If strStatYardsFrom = "" Then strStatYardsFrom = "-99"
            If strStatYardsThru = "" Then strStatYardsThru = "109"
            ' With no saved type the players-in-play search type falls to "AND", matching the
            ' radio button checked later.
            If strSearchTypePP = "" Then strSearchTypePP = "AND"


            '/////////////////////////////////////////////////////////////
            ' Now populate the GSIS Search form with the appropriate values
            '/////////////////////////////////////////////////////////////

            ' League
            nIndex = -1
            itmFound = Nothing
            ' FindStringExact matches the whole item text, ignoring case, so "nfl" selects an item
            ' shown as "NFL". No match selects the first entry.
            nIndex = Me.cboLeagueGSIS.FindStringExact(strLeague)
            If nIndex <> -1 Then
                Me.cboLeagueGSIS.SelectedIndex = nIndex
            Else
                Me.cboLeagueGSIS.SelectedIndex = 0
            End If

            ' Season
            Dim seasons As String() = strSeason.Split(",")
            Me.lvwSeasonGSIS.SelectedItems.Clear()
            For Each sSeason In seasons
                strSeason = sSeason
                ' FindItemWithText matches item text by prefix, so a short value such as "201"
                ' selects the first item whose text begins with it.
                itmFound = Me.lvwSeasonGSIS.FindItemWithText(strSeason)
                If itmFound IsNot Nothing Then
                    itmFound.Selected = True
                Else
                    ' An unmatched season selects the item at index 1, and selections already made
                    ' stay selected. With fewer than two items this throws into the Catch.
                    Me.lvwSeasonGSIS.Items(1).Selected = True
                End If
            Next 'sSeason

            ' SeasonType
            bFound = False
            For Each itmSeasonType As TextValuePair In Me.cboSeasonTypeGSIS.Items
                ' Season type matches on the pair's value, compared case-insensitively through
                ' UCase. Only the first match is selected.
                If UCase(itmSeasonType.mValue) = UCase(strSeasonType) Then
                    Me.cboSeasonTypeGSIS.SelectedItem = itmSeasonType
                    bFound = True
                    Exit For
                End If
            Next
            If Not bFound Then
                ' A missing or unknown season type selects index 2, which needs at least three
                ' items in the combo.
                Me.cboSeasonTypeGSIS.SelectedIndex = 2 ' Set to the default 'Regular'
            End If

            ' Week
            Dim weeks As String() = strWeek.Split(",")
            Me.lvwWeekGSIS.SelectedItems.Clear()
            For Each sweek In weeks
                strWeek = sweek
                itmFound = Me.lvwWeekGSIS.FindItemWithText(strWeek)
                If itmFound IsNot Nothing Then
                    itmFound.Selected = True
                Else
                    Me.lvwWeekGSIS.Items(0).Selected = True
                End If
            Next 'sweek

            ' Club
            bFound = False
            For Each itmClub As TextValuePair In Me.cboClubGSIS.Items
                ' Club matching compares mValue with the saved ID exactly and case-sensitively,
                ' unlike season type. An empty ID matches only an item whose value is empty, and
                ' otherwise falls back to index 0.
                If itmClub.mValue = strClubId Then
                    Me.cboClubGSIS.SelectedItem = itmClub
                    bFound = True
                    Exit For
                End If
            Next
            If Not bFound Then
                Me.cboClubGSIS.SelectedIndex = 0
            End If

            ' VideoType
            bFound = False
            Me.lvwVideoTypeGSIS.SelectedItems.Clear()
            For Each itmVideoType As ListViewItem In Me.lvwVideoTypeGSIS.Items
                ' Video type is matched against each item's Tag through a late-bound comparison.
                ' Exit For keeps it to a single selection even if several items share the tag.
                If itmVideoType.Tag = strVideoType Then
                    itmVideoType.Selected = True
                    bFound = True
                    Exit For
                End If
            Next
            If Not bFound Then
                Me.lvwVideoTypeGSIS.Items(0).Selected = True
            End If

            ' Quarter
            Dim quarters As String() = strQuarter.Split(",")
            bFound = False
            Me.lvwQtrGSIS.SelectedItems.Clear()
            For Each itmQuarter As ListViewItem In Me.lvwQtrGSIS.Items
                If Array.IndexOf(quarters, itmQuarter.Tag) <> -1 Then
                    itmQuarter.Selected = True
                    bFound = True
                End If
            Next
            ' When no quarter matched, including an empty saved value, item 0 is selected alone
            ' because the selection was cleared first.
            If Not bFound Then
                Me.lvwQtrGSIS.Items(0).Selected = True
            End If

            ' Down
            Dim downs As String() = strDown.Split(",")
            bFound = False
            Me.lvwDownGSIS.SelectedItems.Clear()
            For Each itmDown As ListViewItem In Me.lvwDownGSIS.Items
                If Array.IndexOf(downs, itmDown.Tag) <> -1 Then
                    itmDown.Selected = True
                    bFound = True
                End If
            Next
            If Not bFound Then
                Me.lvwDownGSIS.Items(0).Selected = True
            End If

            ' Yards To Go From
            Me.txtYDGFromGSIS.Text = strYTGFrom ' Leave blank for default

            ' Yards To Go Thru
            Me.txtYDGThruGSIS.Text = strYTGThru ' Leave blank for default

            ' Yardline From
            Me.txtYardLineFromGSIS.Text = strYardlineFrom ' Leave blank for default

            ' Yardline Thru
            Me.txtYardLineThruGSIS.Text = strYardlineThru ' Leave blank for default

            ' Score Diff From
            Me.txtScoreDiffFromGSIS.Text = strScoreDiffFrom ' Leave blank for default

            ' Score Diff To
            Me.txtScoreDiffToGSIS.Text = strScoreDiffThru ' Leave blank for default

            ' Time Remaining
            Me.txtTimeRemainingGSIS.Text = strTimeRemaining ' Leave blank for default

            ' Player name
            If Not (strPlayerId = "null") And Not (strPlayerId = "") Then
                Me.txtPlayerGSIS.Text = strPlayerName
                mLookupPlayerId = strPlayerId ' Stored to retrieve 'ProviderPlayerId' when search button s clicked
            End If

            ' Statistics
            ' Stat Category - Offense, Defense, Kicks, Team, Other
            If strStatCategory = "Offense" Then
                Me.radOffense.Checked = True
            ElseIf strStatCategory = "Defense" Then
                Me.radDefense.Checked = True
            ElseIf strStatCategory = "Kicks" Then
                Me.radKicks.Checked = True
            ElseIf strStatCategory = "Team" Then
                Me.radTeam.Checked = True
            ElseIf strStatCategory = "Other" Then
                Me.radOther.Checked = True
            End If

            ' Stat Name - Receiving, Run, etc..
            Dim arrstrStatId As String() = strStatID.Split(";")
            bFound = False
            Me.lvwStatisticsGSIS.SelectedItems.Clear()
            For Each itmStatName As ListViewItem In Me.lvwStatisticsGSIS.Items
                If Array.IndexOf(arrstrStatId, itmStatName.Text) <> -1 Then
                    itmStatName.Selected = True
                    bFound = True
                End If
            Next
            ' When no stat matched, item 0 is selected. Note that this runs after the category
            ' radio buttons were set, so it uses whatever items the list holds at this point.
            If Not bFound Then
                Me.lvwStatisticsGSIS.Items(0).Selected = True
            End If

            ' Yards From
            Me.txtYardsFromGSIS.Text = strStatYardsFrom

            ' Yards Thru
            Me.txtYardsThruGSIS.Text = strStatYardsThru

            ' Players in play
            If Not (strPlayerIdPP = "null") And Not (strPlayerIdPP = "") Then
                ' IDs are split on commas and names on semicolons. The name at the position of
                ' each ID's first occurrence is used, so "7,9" with "A;B" gives the pairs 7/A and
                ' 9/B. A repeated ID takes the first one's name, and fewer names than IDs throws
                ' into the Catch.
                Dim arstrPlayerIdPP As String() = strPlayerIdPP.Split(",")
                Dim arstrPlayerNamePP As String() = strPlayerNamePP.Split(";")
                For Each strPlayerIn In arstrPlayerIdPP
                    Dim oTV = New TextValuePair(strPlayerIn, arstrPlayerNamePP(Array.IndexOf(arstrPlayerIdPP, strPlayerIn)))
                    ' Pairs are appended to lstPlayersPP. The list is not cleared in this method.
                    Me.lstPlayersPP.Items.Add(oTV)
                Next

            End If
            ' Whenever the list has entries, including ones that were already there, the three
            ' search-type buttons are made visible and AND is checked before the saved type is
            ' applied.
            If Me.lstPlayersPP.Items.Count > 0 Then
                Me.radAndSearch.Checked = True
                Me.radAndSearch.Visible = True
                Me.radOrSearch.Visible = True
                Me.radNOTSearch.Visible = True
            End If

            ' Players in Play Search Type
            If strSearchTypePP = "AND" Then
                Me.radAndSearch.Checked = True
            ElseIf strSearchTypePP = "OR" Then
                Me.radOrSearch.Checked = True
            Else
                Me.radNOTSearch.Checked = True
            End If

            ' Play Description
            Me.txtPlayDescGSIS.Text = strPlayDescription

            ' Sort Options
            ' Sort option Most Recent Games First
            If bMostRecentGamesFirst Then
                Me.chkSortMostRecentFirstGSIS.Checked = True
            Else
                Me.chkSortMostRecentFirstGSIS.Checked = False
            End If

            ' Loop Play
            If bLoop Then
                gLoopPlayback = True
            End If


        Catch ex As Exception
            ' Any failure above, including a missing root, a node without a "value" attribute or a
            ' list too short for its fallback index, surfaces as this generic message, with the
            ' original exception as its inner one.
            Throw New Exception("Invalid search parameter data", ex)
        End Try


    End Sub

    ''' <summary>
    ''' Turns a semicolon-separated error string into an XML document with an ImportResults root and
    ''' one Result element per piece. For example, "Bad file;No rows" yields two Result elements
    ''' whose value attributes are "Bad file" and "No rows". An empty input still yields one Result
    ''' whose value is empty.
    ''' </summary>
    Public Function CreateErrorXML(ByVal errorText As String) As String


        Dim xmlDoc As New XmlDocument
        Dim node As XmlNode

        Dim newElement As XmlElement

        ' The declaration node comes first so the document starts with an XML declaration before
        ' the root element.
        node = xmlDoc.CreateNode(XmlNodeType.XmlDeclaration, "", "")
        xmlDoc.AppendChild(node)

        'Create the parent element
        newElement = xmlDoc.CreateElement("", "ImportResults", "")

        ' Add the error message values as child elements of the parent element
        For Each strValue As String In errorText.Split(";")

            Dim oResult As XmlElement = CType(xmlDoc.CreateNode(XmlNodeType.Element, "Result", ""), XmlElement)
            oResult.SetAttribute("value", strValue)

            newElement.AppendChild(oResult)

        Next


        xmlDoc.AppendChild(newElement)

        ' InnerXml is compact text. It is reparsed by FormatXML to produce indented output.
        Return FormatXML(xmlDoc.InnerXml.ToString())


    End Function
    ''' <summary>
    ''' Indents XML text by reparsing it and saving it through an XmlTextWriter set to four-space
    ''' indentation, returning the written string. Input that is not well-formed makes LoadXml throw
    ''' to the caller.
    ''' </summary>
    Private Function FormatXML(ByVal XMLString As String) As String

        ' this function will properly format an xml string and output
        Dim StrIn As New StringWriter()
        Dim XMLOut As New XmlTextWriter(StrIn)
        XMLOut.Formatting = System.Xml.Formatting.Indented
        XMLOut.Indentation = 4
        ' now take the XMLDoc and feed it into a DOMDocument. Then save it and it will
        ' do the formatting.
        Dim XMLDoc2 As XmlDocument = New XmlDocument()
        XMLDoc2.LoadXml(XMLString)
        XMLDoc2.Save(XMLOut)
        ' The StringWriter holds everything the XmlTextWriter wrote during Save.
        Return StrIn.ToString()

    End Function

    ''' <summary>
    ''' Gets angle settings from the xmlDoc and checks the appropriate checkboxes
    ''' </summary>
    Private Sub UpdateAnglesFromXML(nodeContentType As System.Xml.XmlNode)
        ' A null node or a missing Angles child leaves every angle checkbox unchanged.
        If nodeContentType Is Nothing Then Return
        Dim nodeAngles = nodeContentType.SelectSingleNode("Angles")
        If nodeAngles Is Nothing Then Return
        Dim chkAngles = New List(Of CheckBox)
        chkAngles.AddRange({chkEndzone, chkScoreboard, chkSideline, chkNetwork})
        ' Each attribute of Angles is matched to the checkbox whose Name property equals the
        ' attribute name, and must parse as a Boolean ("true" or "false", ignoring case).
        ' Attributes with unknown names or unparsable values are skipped, and checkboxes with no
        ' attribute keep their state.
        For Each Attribute As XmlAttribute In nodeAngles.Attributes
            Dim nResult As Boolean
            If Boolean.TryParse(Attribute.Value, nResult) Then
                Dim chkAngle = chkAngles.FirstOrDefault(Function(o) o.Name = Attribute.Name)
                If chkAngle IsNot Nothing Then
                    chkAngle.Checked = nResult
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Acts as a toggle driven by gAppState rather than by the menu's Checked flag. When not in
    ''' training video mode it enters the mode, and otherwise it asks for confirmation and exits.
    ''' </summary>
    Private Sub mnuVideoCaptureMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuTrainingVideoMode.Click
        If gAppState <> eAppState.TrainingVideo Then
            Try
                Cursor = Cursors.WaitCursor

                ' The mute state and the top and bottom sizes are saved before anything changes,
                ' because the exit branch restores exactly these values.
                bVolumeMutedBefore = gVideoVolumeMuted
                mTopSizeBefore = CalroMex.TopSize
                mBottomSizeBefore = CalroMex.BottomSize
                If gVideoVolumeMuted = False Then
                    ' The old button image is disposed before being replaced, so each toggle does
                    ' not hold on to an extra bitmap.
                    btnVolumeMute.Image.Dispose()
                    If gOldUI Then
                        btnVolumeMute.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.VolumeMuted.png"))
                    Else
                        btnVolumeMute.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.VolumeMutedWhite.png"))
                    End If
                    CalroMex.AudioEnabled = False
                    gVideoVolumeMuted = True
                    ToolTip1.SetToolTip(btnVolumeMute, "Unmute Video")
                End If

                ' These derive from _bits_per_sample. For 16 bits, the results are 2 bytes per
                ' sample and a maximum amplitude of 2^15 = 32768.
                _bytes_per_sample = _bits_per_sample / 8
                _max_audio_value = 2 ^ (_bits_per_sample - 1)

                ' A microphone failure is reported but does not stop the rest of the mode from
                ' being entered.
                Try
                    StartListenToMicrophone()
                Catch ex As Exception
                    Messagebox.Show("Unable to turn microphone on.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Hand, ex)
                End Try


                mnuTrainingVideoMode.Checked = True
                mnuTelestration.Enabled = False
                panProgress.Visible = True
                panProgressLbl.Visible = True
                panProgressLbl.Text = "Mic"
                panProgressLbl.Visible = True

                ' Top and bottom sizes are zeroed for the mode. gTopBottomSizeSet marks that they
                ' have been overridden, and the exit branch clears it after restoring them.
                Me.CalroMex.TopSize = 0
                Me.CalroMex.BottomSize = 0
                gTopBottomSizeSet = True
                Me.CalroMex.OverlayEnabled = True

                ClearTelestration()

                ' A fresh tools form is created on each entry and receives the sizes saved before
                ' zeroing, which it can use to show the top and bottom text.
                ofrmTelestrationTools = New frmTelestrationTools
                ofrmTelestrationTools.btnExitTelestrationMode.Text = "Exit Training Video Mode"
                ofrmTelestrationTools.mTelestration = oTelestration
                ofrmTelestrationTools.Text = "Training Video Mode"
                ofrmTelestrationTools.mPresentationMode = mPresentationMode
                ofrmTelestrationTools.mCalroMex = CalroMex
                ofrmTelestrationTools.mTopSize = mTopSizeBefore
                ofrmTelestrationTools.mBottomSize = mBottomSizeBefore

                ofrmTelestrationTools.chkShowTopBottomText.Visible = True

                ofrmTelestrationTools.Height = 394

                ' Had to Add functions to handle the NetMessenger.exe reporting keyup/keydo 
                ' was listerning on the KeyPreview function and the topbuttons telestration controls wrorked
                ' but this netMessenger process was stopping that form from reporting keystrokes
                ' so we are acknowledging the keystrokes here, then calling the keyprewiew function.
                AddHandler ofrmTelestrationTools.KeyDown, AddressOf Form1_KeyDown
                AddHandler ofrmTelestrationTools.KeyUp, AddressOf Form1_KeyUp
                AddHandler ofrmTelestrationTools.ClearTelestration, AddressOf ClearTelestration
                AddHandler ofrmTelestrationTools.ExitTelestrationMode, AddressOf ExitTrainingVideoMode

                ' The form is shown with this form as its owner. It is placed under the
                ' presentation form when that form is in its normal window state, and otherwise
                ' under TabControl1.
                ofrmTelestrationTools.Show(Me)

                ' If the presentation form exists but is minimized or maximized, the tools form
                ' keeps the default location chosen by Show.
                If Not mFormPresentation Is Nothing Then
                    If mFormPresentation.WindowState = FormWindowState.Normal Then
                        ofrmTelestrationTools.Location = New System.Drawing.Point(mFormPresentation.Location.X, mFormPresentation.Location.Y + mFormPresentation.Height)
                    End If
                Else
                    ofrmTelestrationTools.Location = Me.PointToScreen(New Point(TabControl1.Location.X, TabControl1.Location.Y + TabControl1.Height))
                End If

                ' The title is changed only when there is no live presentation form.
                If mFormPresentation Is Nothing Then
                    Me.Text = gAppName & " (Currently in Training Video Mode)"
                Else
                    If mFormPresentation.IsDisposed Then
                        Me.Text = gAppName & " (Currently in Training Video Mode)"
                    End If
                End If

                ' The state changes last, so an exception anywhere above leaves gAppState
                ' unchanged and the next click tries to enter the mode again.
                gAppState = eAppState.TrainingVideo
            Catch ex As Exception
                Messagebox.Show("Error entering Training Video Mode." & vbNewLine & vbNewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
            Finally
                Cursor = Cursors.Arrow
            End Try
        Else 'Exiting Training Mode

            Try
                Cursor = Cursors.WaitCursor
                ' Exiting needs a Yes answer. Answering No leaves the mode, microphone and tools
                ' form as they are.
                Dim nReturn As Messagebox.DialogResult = Messagebox.Show("Are you sure you want to exit Training Video Mode?", gAppName, Messagebox.MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", Messagebox.MsgBoxStyle.ApplicationModal, Nothing)
                If nReturn = Messagebox.DialogResult.Yes Then
                    StopListenToMicrophone()

                    mnuTrainingVideoMode.Checked = False
                    mnuTelestration.Enabled = True
                    panProgress.Visible = False
                    panProgressLbl.Visible = False


                    ' The sizes saved on entry are restored and the override flag is cleared.
                    CalroMex.TopSize = mTopSizeBefore
                    CalroMex.BottomSize = mBottomSizeBefore
                    gTopBottomSizeSet = False
                    ' Audio is turned back on only if it was unmuted before entering, so a video
                    ' that was already muted stays muted.
                    If bVolumeMutedBefore = False Then
                        btnVolumeMute.Image.Dispose()
                        If gOldUI Then
                            btnVolumeMute.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.VolumeUnMuted.png"))
                        Else
                            btnVolumeMute.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.VolumeUnMutedWhite.png"))
                        End If
                        CalroMex.AudioEnabled = True
                        CalroMex.Volume = gVideoVolume
                        gVideoVolumeMuted = False
                        ToolTip1.SetToolTip(btnVolumeMute, "Mute Video")
                    End If

                    CalroMex.OverlayEnabled = False

                    ' ShutDown is set before Close is called on the tools form.
                    ofrmTelestrationTools.ShutDown = True
                    ' Had to Add functions to handle the NetMessenger.exe reporting keyup/keydo 
                    ' was listerning on the KeyPreview function and the topbuttons telestration controls wrorked
                    ' but this netMessenger process was stopping that form from reporting keystrokes
                    ' so we are acknowledging the keystrokes here, then calling the keyprewiew function.
                    RemoveHandler ofrmTelestrationTools.KeyDown, AddressOf Form1_KeyDown
                    RemoveHandler ofrmTelestrationTools.KeyUp, AddressOf Form1_KeyUp
                    RemoveHandler ofrmTelestrationTools.ClearTelestration, AddressOf ClearTelestration
                    RemoveHandler ofrmTelestrationTools.ExitTelestrationMode, AddressOf ExitTrainingVideoMode
                    ofrmTelestrationTools.Close()
                    ofrmTelestrationTools.Dispose()
                    If mFormPresentation Is Nothing Then
                        Me.Text = gAppName
                    Else
                        If mFormPresentation.IsDisposed Then
                            Me.Text = gAppName
                        End If
                    End If

                    ClearTelestration()
                    ' gAppState returns to Normal only after the Yes path completes, so the next
                    ' click enters the mode again.
                    gAppState = eAppState.Normal
                End If

            Catch ex As Exception
                Messagebox.Show("Error exiting Training Video Mode." & vbNewLine & vbNewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
            Finally
                Cursor = Cursors.Arrow
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Routes the tools form's exit request through the menu click. Because gAppState is
    ''' TrainingVideo at that point, this runs the exit branch, including its confirmation prompt.
    ''' </summary>
    Private Sub ExitTrainingVideoMode()
        mnuTrainingVideoMode.PerformClick()
    End Sub

    ''' <summary>
    ''' Fills a native playback buffer of size bytes from m_Fifo. If fewer than size bytes are
    ''' queued, it plays silence and leaves the queued bytes for a later call.
    ''' </summary>
    Private Sub Filler(ByVal data As IntPtr, ByVal size As Integer)
        Try
            ' The managed buffer only grows. A larger request reallocates it, and smaller requests
            ' reuse it.
            If m_PlayBuffer Is Nothing OrElse m_PlayBuffer.Length < size Then
                ReDim m_PlayBuffer(size - 1)
            End If

            If m_Fifo.Length >= size Then 'If Fifo has enough data aviable
                m_Fifo.Read(m_PlayBuffer, 0, size)
            Else 'If not enough data available
                ' Zeroing the whole buffer means the silence case never replays stale audio left
                ' from an earlier call.
                Array.Clear(m_PlayBuffer, 0, m_PlayBuffer.Length)
            End If
            Marshal.Copy(m_PlayBuffer, 0, data, size)

            ' On every third call, the first 16-bit sample of the buffer is recorded as a level
            ' reading. For example, calls 3, 6 and 9 each add one value, under _mutex because
            ' _audio_levels is shared with other code.
            _update_counter += 1
            If (_update_counter Mod 3) = 0 Then
                Dim sample As Integer = BitConverter.ToInt16(m_PlayBuffer, 0)
                _mutex.WaitOne()
                _audio_levels.Add(sample)
                _mutex.ReleaseMutex()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Receives captured audio from a native pointer, copies it into a managed buffer, and queues
    ''' it in m_Fifo, where Filler reads it.
    ''' </summary>
    Private Sub DataArrived(ByVal data As IntPtr, ByVal size As Integer)
        Try
            ' The record buffer grows only when a larger chunk arrives, and Write queues just the
            ' first size bytes of it.
            If m_RecBuffer Is Nothing OrElse m_RecBuffer.Length < size Then
                ReDim m_RecBuffer(size - 1)
            End If
            Marshal.Copy(data, m_RecBuffer, 0, size)
            m_Fifo.Write(m_RecBuffer, 0, size)
        Catch ex As Exception
        End Try
    End Sub

#End Region


End Class
