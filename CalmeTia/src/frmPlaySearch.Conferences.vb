' Holds part of the play search dialog's code: the constructor stores the shared S3 request list
' and notifier and styles the buttons, and the event handlers normalize clock input, keep checked
' drop-down lists consistent, and preset filters for a chosen situation. A league change drops the
' shared SQL connection, saves the new league to User.config and calls Init again. A conference
' change rebuilds the division and club lists from teamLookup, keeping the earlier selections
' where they still exist. The refreshingDropdowns flag makes the league and conference handlers do
' nothing, so bulk updates do not set off these rebuilds.
Imports CloudDownloadService
Imports Telerik.WinControls.Enumerations
Imports Telerik.WinControls.UI

Partial Class frmPlaySearch

    Inherits VisionDialogFormBase

    ''' <summary>
    ''' While True, the league and conference handlers return without acting, so changing those
    ''' lists in code does not reload data or rebuild the dependent lists.
    ''' </summary>
    Private refreshingDropdowns As Boolean = False
    ''' <summary>
    ''' Source for the division and club lists: each team's Conference, Division, Club and ClubId
    ''' are queried when a conference changes. The handlers skip their work only when this is
    ''' Nothing, not when it is empty.
    ''' </summary>
    Private teamLookup As New Dictionary(Of String, GSISClass.Team)
    Private formTitleBase As String = "Play Search"

    Friend Event PlaySearchCompleted As EventHandler(Of PlaySearchCompletedArgs)

    ''' <summary>
    ''' Keeps the caller's S3 request collection and notifier in fields for later use, then applies
    ''' the shared styling to the controls.
    ''' </summary>
    Friend Sub New(mediaCenterRequestList As SynchronizedCollection(Of S3Request), notifier As CalmeTia.Models.INotifier)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.mediaCenterRequestList = mediaCenterRequestList
        Me.notifier = notifier
        Me.ApplyThemes = False
        Me.rpgvwSearchPages.ThemeName = ControlStyleHelper.DefaultThemeName
        ' The second StyleRadButton argument is True only for the add player, remove player and
        ' apply buttons, and False for the yard line and player logic toggle buttons.
        ControlStyleHelper.StyleRadButton(Me.rtbStartingYardLineOwn, False)
        ControlStyleHelper.StyleRadButton(Me.rtbStartingYardLineOpp, False)
        ControlStyleHelper.StyleRadButton(Me.rtbEndingYardLineOwn, False)
        ControlStyleHelper.StyleRadButton(Me.rtbEndingYardLineOpp, False)
        ControlStyleHelper.StyleRadButton(Me.rbtnAddPlayer, True)
        ControlStyleHelper.StyleRadButton(Me.rbtnRemovePlayer, True)
        ControlStyleHelper.StyleRadButton(Me.rtbPlayersAnd, False)
        ControlStyleHelper.StyleRadButton(Me.rtbPlayersOr, False)
        ControlStyleHelper.StyleRadButton(Me.rtbPlayersNot, False)
        ControlStyleHelper.StyleRadButton(Me.rbtnApply, True)
        Me.rcbbtnClear.ToolTipText = "Clear Form"
        Me.rcbbtnSave.ToolTipText = "Save Search"
        Me.rcbbtnLoad.ToolTipText = "Load Saved Search"
        Me.rpgvwSearchPages.Pages(0).BorderStyle = BorderStyle.None
    End Sub

    Private Sub rbtnClose_Click(sender As Object, e As EventArgs) Handles rbtnClose.Click
        ' Hiding rather than closing keeps the form instance alive, so the filter values entered
        ' stay in place when it is shown again.
        Me.Hide()
    End Sub
    Private Sub rcbrSearchCommands_SizeChanged(sender As Object, e As EventArgs) Handles rcbrSearchCommands.SizeChanged
        ' Runs on each resize so the command strip's items stay aligned after the layout changes.
        RightAlignCommandStrip()
    End Sub

    Private Sub rbtnApply_Click(sender As Object, e As EventArgs) Handles rbtnApply.Click
        Search()
    End Sub
    ''' <summary>
    ''' Opens the player lookup modally and copies the chosen name and GSIS player id only on OK.
    ''' The form is disposed here because a form shown with ShowDialog is not disposed when it
    ''' closes.
    ''' </summary>
    Private Sub rtxtPlayerSearch_Click(sender As Object, e As EventArgs)
        Dim playerLookupForm As New frmPlayerLookup()
        If playerLookupForm.ShowDialog = DialogResult.OK Then
            Me.rtxtPlayer.Text = playerLookupForm.mLookupPlayerName
            Me.lookupPlayerId = playerLookupForm.mLookupGSISPlayerId
        End If
        playerLookupForm.Dispose()
    End Sub

    ''' <summary>
    ''' Turns a bare digit entry into mm:ss before parsing. For example, "1234" becomes "12:34",
    ''' "930" becomes "09:30", "12" becomes "12:00" and "5" becomes "05:00". An empty box becomes
    ''' "0:00" and then "00:00".
    ''' </summary>
    Private Sub rtxtClockTime_Leave(sender As Object, e As EventArgs) Handles rtxtClockTime.Leave
        Dim clockTime As String = Me.rtxtClockTime.Text
        If Not clockTime.Contains(":") Then
            If clockTime.Length > 3 Then
                clockTime = clockTime.Insert(2, ":")
            ElseIf clockTime.Length = 3 Then
                clockTime = "0" + clockTime.Insert(1, ":")
            ElseIf clockTime.Length = 2 Then
                clockTime &= ":00"
            Else
                clockTime = "0" & clockTime & ":00"
            End If
        End If
        Dim ts As TimeSpan
        ' TimeSpan reads "12:34" as 12 hours and 34 minutes, so Hours carries the clock minutes
        ' and Minutes carries the seconds. The limit of 15 caps the value at a full quarter, so
        ' "16:00" or text that will not parse is replaced with "15:00".
        If TimeSpan.TryParse(clockTime, ts) AndAlso ts.Hours <= 15 Then
            Me.rtxtClockTime.Text = ts.Hours.ToString("D2") & ":" & ts.Minutes.ToString("D2")
        Else
            Me.rtxtClockTime.Text = "15:00"
        End If
    End Sub

    ''' <summary>
    ''' Each checked-list handler passes the changed element to the same two helpers. Only the
    ''' numeric argument differs: 4 here and for down and quarter, 8 for week and 3 for statistics.
    ''' </summary>
    Private Sub rckddlSeason_ItemCheckedChanged(sender As Object, e As RadCheckedListDataItemEventArgs) Handles rckddlSeason.ItemCheckedChanged
        AdjustCheckedDropDownListTextBox(DirectCast(sender, RadCheckedDropDownListElement), 4)
        UncheckAllItemOnSelection(DirectCast(sender, RadCheckedDropDownListElement))
    End Sub
    Private Sub rckddlDown_ItemCheckedChanged(sender As Object, e As RadCheckedListDataItemEventArgs) Handles rckddlDown.ItemCheckedChanged
        AdjustCheckedDropDownListTextBox(DirectCast(sender, RadCheckedDropDownListElement), 4)
        UncheckAllItemOnSelection(DirectCast(sender, RadCheckedDropDownListElement))
    End Sub
    Private Sub rckddlQuarter_ItemCheckedChanged(sender As Object, e As RadCheckedListDataItemEventArgs) Handles rckddlQuarter.ItemCheckedChanged
        AdjustCheckedDropDownListTextBox(DirectCast(sender, RadCheckedDropDownListElement), 4)
        UncheckAllItemOnSelection(DirectCast(sender, RadCheckedDropDownListElement))
    End Sub
    Private Sub rckddlWeek_ItemCheckedChanged(sender As Object, e As RadCheckedListDataItemEventArgs) Handles rckddlWeek.ItemCheckedChanged
        AdjustCheckedDropDownListTextBox(DirectCast(sender, RadCheckedDropDownListElement), 8)
        UncheckAllItemOnSelection(DirectCast(sender, RadCheckedDropDownListElement))
    End Sub

    Private Sub rddlStatsCategory_SelectedIndexChanged(sender As Object, e As Telerik.WinControls.UI.Data.PositionChangedEventArgs) Handles rddlStatsCategory.SelectedIndexChanged
        ' Uses the text of the item at the new position as the category whose statistics are
        ' loaded into the statistics list.
        LoadStatistics(Me.rddlStatsCategory.Items(e.Position).Text)
    End Sub
    Private Sub rddchkStatistics_ItemCheckedChanged(sender As Object, e As RadCheckedListDataItemEventArgs) Handles rddchkStatistics.ItemCheckedChanged
        AdjustCheckedDropDownListTextBox(DirectCast(sender, RadCheckedDropDownListElement), 3)
        UncheckAllItemOnSelection(DirectCast(sender, RadCheckedDropDownListElement))
    End Sub

    Private Sub rddlSituation_SelectedIndexChanged(sender As Object, e As Telerik.WinControls.UI.Data.PositionChangedEventArgs) Handles rddlSituation.SelectedIndexChanged
        ' The defaults are applied first so that every situation starts from the same state:
        ' 15:00, own side toggles on, and starting yard line -1 to 1. Because of this, switching
        ' from position 2 back to 0 restores the own side values.
        Me.rtxtClockTime.Text = "15:00"
        Me.rtbStartingYardLineOwn.ToggleState = ToggleState.On
        Me.rtbEndingYardLineOwn.ToggleState = ToggleState.On
        Me.rspnStartingYardLineMin.Value = -1
        Me.rspnStartingYardLineMax.Value = 1
        ' Position 1 only shortens the clock to 02:00. Position 2 turns on the opponent toggles
        ' and sets the starting range to 20 and 0. Any other position keeps the defaults.
        If e.Position = 1 Then
            Me.rtxtClockTime.Text = "02:00"
        ElseIf e.Position = 2 Then
            Me.rtbStartingYardLineOpp.ToggleState = ToggleState.On
            Me.rtbEndingYardLineOpp.ToggleState = ToggleState.On
            Me.rspnStartingYardLineMin.Value = 20
            Me.rspnStartingYardLineMax.Value = 0
        End If
    End Sub

    Private Sub rddlLeague_SelectedIndexChanged(sender As Object, e As Telerik.WinControls.UI.Data.PositionChangedEventArgs) Handles rddlLeague.SelectedIndexChanged
        ' Acts only when the chosen league differs from gLeagueSearch, so selecting the current
        ' league again does not reload anything.
        If Not Me.refreshingDropdowns AndAlso Me.rddlLeague.Text <> gLeagueSearch Then
            If Not gOSqlConn Is Nothing Then
                ' The shared connection is disposed and cleared before Init runs, so it is not
                ' carried over to the new league.
                gOSqlConn.Dispose()
                gOSqlConn = Nothing
            End If
            ' gLeagueSearch is updated before Init, so any code that reads it sees the new league.
            ' The choice is also saved to User.config.
            gLeagueSearch = Me.rddlLeague.Text
            InsertConfigValue("LeagueSearch", Me.rddlLeague.Text, "User.config", "")
            Init()
        End If
    End Sub

    Private Sub rddlConference_SelectedIndexChanged(sender As Object, e As Telerik.WinControls.UI.Data.PositionChangedEventArgs) Handles rddlConference.SelectedIndexChanged
        ' Non-NCAA path. The division handler is detached while the division and club lists are
        ' cleared and refilled, so rebuilding them does not set off its own cascade. It is
        ' attached again at the end.
        If Not Me.refreshingDropdowns AndAlso Not teamLookup Is Nothing AndAlso Me.rddlLeague.Text <> "NCAA" Then
            Dim previousDivision As String = Me.rddlDivision.Text
            RemoveHandler Me.rddlDivision.SelectedIndexChanged, AddressOf Me.rddlDivision_SelectedIndexChanged
            Dim previousClub As String = Me.rddlClub.Text
            Me.rddlDivision.Items.Clear()
            Me.rddlDivision.Items.Add("ALL")
            Me.rddlClub.Items.Clear()
            Me.rddlClub.Items.Add(New Telerik.WinControls.UI.RadListDataItem("ALL", "0"))
            If Me.rddlConference.Text <> "ALL" Then
                Me.rddlDivision.Items.AddRange((From team In Me.teamLookup.Values
                                                Order By team.Conference
                                                Where team.Conference.Equals(Me.rddlConference.Text)
                                                Select team.Division).Distinct.ToArray)
                ' When the earlier division no longer exists in the new conference, or was ALL,
                ' the division is reset to ALL and clubs are filtered by conference. Otherwise the
                ' division is kept and clubs are filtered by that division.
                If previousDivision = "ALL" OrElse Not Me.rddlDivision.Items.Contains(previousDivision) Then
                    Me.rddlDivision.SelectedIndex = 0
                    Me.rddlClub.Items.AddRange((From team In Me.teamLookup.Values
                                                Order By team.Club
                                                Where team.Conference.Equals(Me.rddlConference.Text)
                                                Select New Telerik.WinControls.UI.RadListDataItem(team.Club, team.ClubId)).ToArray)
                Else
                    Me.rddlDivision.Text = previousDivision
                    Me.rddlClub.Items.AddRange((From team In Me.teamLookup.Values
                                                Order By team.Club
                                                Where team.Division.Equals(Me.rddlDivision.Text)
                                                Select New Telerik.WinControls.UI.RadListDataItem(team.Club, team.ClubId)).ToArray)
                End If
            Else
                Me.rddlDivision.Items.AddRange((From team In Me.teamLookup.Values
                                                Order By team.Division
                                                Select team.Division).Distinct.ToArray)
                ' With conference ALL, every division is listed. Clubs are narrowed only when a
                ' real earlier division survives, and otherwise every club in teamLookup is
                ' listed.
                If previousDivision = "ALL" OrElse Not Me.rddlDivision.Items.Contains(previousDivision) Then
                    Me.rddlDivision.SelectedIndex = 0
                    Me.rddlClub.Items.AddRange((From team In Me.teamLookup.Values
                                                Order By team.Club
                                                Select New Telerik.WinControls.UI.RadListDataItem(team.Club, team.ClubId)).ToArray)
                Else
                    Me.rddlDivision.Text = previousDivision
                    Me.rddlClub.Items.AddRange((From team In Me.teamLookup.Values
                                                Order By team.Club
                                                Where team.Division.Equals(previousDivision)
                                                Select New Telerik.WinControls.UI.RadListDataItem(team.Club, team.ClubId)).ToArray)
                End If
            End If
            ' An index of 0 or less covers both a club that no longer exists (-1) and the ALL item
            ' at 0, so both fall back to ALL. For example, an earlier club missing from the new
            ' list gives -1, and index 0 is selected.
            Dim previousClubIndex As Integer = Me.rddlClub.FindStringExact(previousClub)
            If previousClub = "ALL" OrElse previousClubIndex <= 0 Then
                Me.rddlClub.SelectedIndex = 0
            Else
                Me.rddlClub.SelectedIndex = previousClubIndex
            End If
            ' Pending window messages are processed while the division handler is still detached,
            ' before it is attached again.
            System.Windows.Forms.Application.DoEvents()
            AddHandler Me.rddlDivision.SelectedIndexChanged, AddressOf Me.rddlDivision_SelectedIndexChanged

        End If
    End Sub

    Private Sub rddlConferenceNCAA_SelectedIndexChanged(sender As Object, e As Telerik.WinControls.UI.Data.PositionChangedEventArgs) Handles rddlConferenceNCAA.SelectedIndexChanged
        ' NCAA path. Here the conference decides the division, so the NCAA division handler is
        ' detached while the division text and club list are changed.
        If Not Me.refreshingDropdowns AndAlso Not teamLookup Is Nothing AndAlso Me.rddlLeague.Text = "NCAA" Then
            RemoveHandler Me.rddlDivisionNCAA.SelectedIndexChanged, AddressOf Me.rddlDivisionNCAA_SelectedIndexChanged
            Dim previousClub As String = Me.rddlClub.Text
            Me.rddlClub.Items.Clear()
            Me.rddlClub.Items.Add(New Telerik.WinControls.UI.RadListDataItem("ALL", "0"))
            If Me.rddlConferenceNCAA.Text <> "ALL" Then
                ' The division of the first team found in the selected conference becomes the
                ' division shown. The conference text must match at least one team, because First
                ' raises an exception on an empty result.
                Dim divisionNCAA As String = (From x In Me.teamLookup.Values Where x.Conference = Me.rddlConferenceNCAA.Text Select x.Division).First
                ' Match conference's division
                If Not String.IsNullOrEmpty(divisionNCAA) Then
                    If Me.rddlDivisionNCAA.Text <> divisionNCAA Then Me.rddlDivisionNCAA.Text = divisionNCAA
                End If
                Me.rddlClub.Items.AddRange((From team In Me.teamLookup.Values
                                            Order By team.Club
                                            Where team.Conference.Equals(Me.rddlConferenceNCAA.Text)
                                            Select New Telerik.WinControls.UI.RadListDataItem(team.Club, team.ClubId)).ToArray)
            ElseIf Me.rddlDivisionNCAA.Text <> "ALL" Then
                Me.rddlClub.Items.AddRange((From team In Me.teamLookup.Values
                                            Order By team.Club
                                            Where team.Division.Equals(Me.rddlDivisionNCAA.Text)
                                            Select New Telerik.WinControls.UI.RadListDataItem(team.Club, team.ClubId)).ToArray)
            Else
                Me.rddlClub.Items.AddRange((From team In Me.teamLookup.Values Order By team.Club Select New Telerik.WinControls.UI.RadListDataItem(team.Club, team.ClubId)).ToArray)
            End If
            ' The earlier club is restored by exact text. An index of 0 or less, meaning not found
            ' or the ALL item, selects ALL instead.
            Dim previousClubIndex As Integer = Me.rddlClub.FindStringExact(previousClub)
            If previousClub = "ALL" OrElse previousClubIndex <= 0 Then
                Me.rddlClub.SelectedIndex = 0
            Else
                Me.rddlClub.SelectedIndex = previousClubIndex
            End If
            System.Windows.Forms.Application.DoEvents()
            AddHandler Me.rddlDivisionNCAA.SelectedIndexChanged, AddressOf Me.rddlDivisionNCAA_SelectedIndexChanged

        End If
    End Sub

End Class
