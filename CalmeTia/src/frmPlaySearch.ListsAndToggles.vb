' Fills the play search dialog's statistic and week pick lists, right-aligns a strip of its
' command bar, and makes groups of toggle buttons act like radio buttons. LoadStatistics and
' LoadWeeks each clear their list and add an ALL item with value "0". They then append items
' chosen by a category string, or by the season type and league, and finally mark index 0, so ALL
' is the default after every reload. The yard line handlers share the
' startingYardLineSelectedButton and endingYardLineSelectedButton fields. The Changed handler
' records the button just turned on and calls ToggleGroupOff, which switches off the other buttons
' carrying the same Tag. The Changing handler cancels any attempt to turn the recorded button off,
' so the group settles on the most recently clicked button, and clicking it again does not clear
' it.
Imports Telerik.WinControls.Enumerations
Imports Telerik.WinControls.UI

Partial Public Class frmPlaySearch
    Inherits CalmeTia.VisionDialogFormBase

#Region "Variables"
#End Region

#Region "Subs/Functions"
    ''' <summary>
    ''' Rebuilds the statistics list from statCategory, which must match one of the five category
    ''' names or "ALL" exactly; the Select Case compares case-sensitively and has no Case Else, so
    ''' any other text leaves only the ALL Statistics item. Each item's value is a comma-separated
    ''' list of codes, and broader items hold the codes of narrower ones: Rushing Yards carries
    ''' 10,11,12,13, while Rushing Yards, TD carries only 11 and 13.
    ''' </summary>
    Private Sub LoadStatistics(ByVal statCategory As String)
        'Load the Statistics combo box
        rddchkStatistics.Items.Clear()
        ' ALL Statistics is added first, before the Select Case, so it is always at index 0 with
        ' value "0", and the Items(0) line at the end never runs on an empty list whatever
        ' category was passed.
        rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("ALL Statistics", "0"))

        Select Case statCategory
            Case "Offense"      'Offense
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Fumble - Forced", "52"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Fumble - Not Forced", "53"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Fumble - Lost", "106"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Fumble - Out of Bounds", "54"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Incomplete Pass", "14"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Interception", "19"))
                ' Passing - All joins codes 14 through 20 with the 25 to 28 set that the Defense
                ' case lists as Interception Yards, so this one item spans both groups of codes.
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Passing - All", "14,15,16,17,18,19,20,25,26,27,28"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Passing Length", "111,112"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Passing Yards", "15,16,17,18"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Passing Yards TD", "16,18"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Pass Reception Yards", "21,22,23,24"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Pass Reception, TD", "22,24"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Pass Target", "115"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Rushing Yards", "10,11,12,13"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Rushing Yards, TD", "11,13"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Sack Yards", "20"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Tackled for a Loss", "95"))
                ' This Touchdowns value combines the TD-only codes of the rushing, passing and
                ' reception items (11,13; 16,18; 22,24) with 56 and 58, the codes the Other case
                ' lists under Own Recovery Yards, TD.
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Touchdowns", "11,13,16,18,22,24,56,58"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Yards After Catch", "113"))

            Case "Defense"      'Defense
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Fumble Forced", "91"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Interception Yards", "25,26,27,28"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Interception Yards, TD", "26,28"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Pass Defensed", "85"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Quarterback Hit", "110"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Sack Yards (Defense)", "83,84"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Tackle", "79,80,81,82"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Tackle For Loss", "120"))
                ' The Defense Touchdowns value is the union of Interception Yards, TD (26,28) and
                ' Opponent Recovery Yards, TD (60,62).
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Touchdowns", "26,28,60,62"))

            Case "Kicks"        'Kicks
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Extra Point - Good", "72"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Extra Point - Failed", "73"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Extra Point - Blocked", "74"))
                ' Blocked field goals here and blocked punts below pair two codes in one item, so
                ' checking either one puts both codes in its value.
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Field Goal Blocked", "71,88"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Field Goal Missed Yards", "69"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Field Goal Yards", "70"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff Fair Catch", "50"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff Return Yards", "45,46,47,48"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff Return Yards, TD", "46,48"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff Yards", "41"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff Inside 20", "42"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff Into Endzone", "43"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff Out of Bounds", "49"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff With Touchback", "44,51"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff Recovery - Own", "107,108"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punt Blocked", "2,86"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punt Fair Catch", "39"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punt Inside 20", "30"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punt Into Endzone", "31"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punt Out of Bounds", "37"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punt Return Yards", "33,34,35,36"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punt Return Yards, TD", "34,36"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punt With Touchback", "32,40"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punting Yards", "29"))
                ' The Kicks Touchdowns value gathers the punt and kickoff return TD codes (34,36
                ' and 46,48), both recovery TD pairs (56,58 and 60,62) and 108 from Kickoff
                ' Recovery - Own.
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Touchdowns", "34,36,46,48,56,58,60,62,108"))

            ' Team items each map to a single code, so here a checked item and a code correspond
            ' one to one.
            Case "Team"         'Team
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("1st Down Rushing", "3"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("1st Down Passing", "4"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("1st Down Penalty", "5"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("3rd Down Attempt Converted", "6"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("3rd Down Attempt Failed", "7"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("4th Down Attempt Converted", "8"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("4th Down Attempt Failed", "9"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Safety", "89"))

            Case "Other"        'Other
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("2 Point Rush - Good", "75"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("2 Point Rush - Failed", "76"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("2 Point Pass - Good", "77,104"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("2 Point Pass - Failed", "78,105"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Opponent Recovery Yards", "59,60,61,62"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Opponent Recovery Yards, TD", "60,62"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Own Recovery Yards", "55,56,57,58"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Own Recovery Yards, TD", "56,58"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Miscellaneous Yards", "63,64"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Penalty", "93"))

            ' The ALL case repeats the Offense, Defense, Kicks, Team and Other items in that
            ' order, 71 of them, giving 72 entries with the first. It holds three items whose text
            ' is Touchdowns, told apart only by their values, so code reading the checked items
            ' has to go by Value, not Text. An item added to one category appears under ALL only
            ' if it is added here too.
            Case "ALL"          'Do All categories
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Fumble - Forced", "52"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Fumble - Not Forced", "53"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Fumble - Lost", "106"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Fumble - Out of Bounds", "54"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Incomplete Pass", "14"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Interception", "19"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Passing - All", "14,15,16,17,18,19,20,25,26,27,28"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Passing Length", "111,112"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Passing Yards", "15,16,17,18"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Passing Yards TD", "16,18"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Pass Reception Yards", "21,22,23,24"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Pass Reception, TD", "22,24"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Pass Target", "115"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Rushing Yards", "10,11,12,13"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Rushing Yards, TD", "11,13"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Sack Yards", "20"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Tackled for a Loss", "95"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Touchdowns", "11,13,16,18,22,24,56,58"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Yards After Catch", "113"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Fumble Forced", "91"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Interception Yards", "25,26,27,28"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Interception Yards, TD", "26,28"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Pass Defensed", "85"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Quarterback Hit", "110"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Sack Yards (Defense)", "83,84"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Tackle", "79,80,81,82"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Tackle For Loss", "120"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Touchdowns", "26,28,60,62"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Extra Point - Good", "72"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Extra Point - Failed", "73"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Extra Point - Blocked", "74"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Field Goal Blocked", "71,88"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Field Goal Missed Yards", "69"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Field Goal Yards", "70"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff Fair Catch", "50"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff Return Yards", "45,46,47,48"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff Return Yards, TD", "46,48"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff Yards", "41"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff Inside 20", "42"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff Into Endzone", "43"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff Out of Bounds", "49"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff With Touchback", "44,51"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Kickoff Recovery - Own", "107,108"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punt Blocked", "2,86"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punt Fair Catch", "39"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punt Inside 20", "30"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punt Into Endzone", "31"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punt Out of Bounds", "37"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punt Return Yards", "33,34,35,36"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punt Return Yards, TD", "34,36"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punt With Touchback", "32,40"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Punting Yards", "29"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Touchdowns", "34,36,46,48,56,58,60,62,108"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("1st Down Rushing", "3"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("1st Down Passing", "4"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("1st Down Penalty", "5"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("3rd Down Attempt Converted", "6"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("3rd Down Attempt Failed", "7"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("4th Down Attempt Converted", "8"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("4th Down Attempt Failed", "9"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Safety", "89"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("2 Point Rush - Good", "75"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("2 Point Rush - Failed", "76"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("2 Point Pass - Good", "77,104"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("2 Point Pass - Failed", "78,105"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Opponent Recovery Yards", "59,60,61,62"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Opponent Recovery Yards, TD", "60,62"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Own Recovery Yards", "55,56,57,58"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Own Recovery Yards, TD", "56,58"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Miscellaneous Yards", "63,64"))
                rddchkStatistics.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Penalty", "93"))

        End Select

        'Select the first item in the list by default
        rddchkStatistics.Items(0).Checked = True
    End Sub

    ''' <summary>
    ''' Rebuilds the week list from rddlSeasonType's text, which is compared exactly, so a season
    ''' type other than Preseason, Regular or Postseason leaves only the ALL item. Each value is the
    ''' week number as a string, and "0" marks ALL; unlike the statistics list, the default is set
    ''' through Selected rather than Checked.
    ''' </summary>
    Private Sub LoadWeeks()
        'Load the Week combo box
        rckddlWeek.Items.Clear()
        ' ALL is added before any branch, so it is always index 0 and the Selected assignment at
        ' the end cannot fail even when no season type matches.
        rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("ALL", "0"))
        ' Preseason offers weeks 1 to 5 whatever the league.
        If rddlSeasonType.Text = "Preseason" Then
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("1", "1"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("2", "2"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("3", "3"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("4", "4"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("5", "5"))

        ElseIf rddlSeasonType.Text = "Regular" Then
            ' The regular season offers weeks 1 to 18, and 19 and 20 only when rddlLeague reads
            ' exactly NCAA, for 20 weeks plus ALL in that case and 18 plus ALL otherwise.
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("1", "1"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("2", "2"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("3", "3"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("4", "4"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("5", "5"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("6", "6"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("7", "7"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("8", "8"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("9", "9"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("10", "10"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("11", "11"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("12", "12"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("13", "13"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("14", "14"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("15", "15"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("16", "16"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("17", "17"))
            rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("18", "18"))
            ' This test is case-sensitive and reads the league drop-down, while the postseason
            ' branch below reads gLeagueSearch instead.
            If rddlLeague.Text = "NCAA" Then
                rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("19", "19"))
                rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("20", "20"))
            End If

        ElseIf rddlSeasonType.Text = "Postseason" Then
            ' UCase makes the NFL test ignore case, so nfl or Nfl in gLeagueSearch also produce
            ' the named rounds.
            If UCase(gLeagueSearch) = "NFL" Then
                ' The NFL rounds show names but keep the values 1 to 5, the same values the
                ' numbered branch below produces, so Conference and a non-NFL week 3 both read as
                ' "3".
                rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Wildcard", "1"))
                rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Divisional", "2"))
                rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Conference", "3"))
                rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Super Bowl", "4"))
                rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Pro Bowl", "5"))
            Else
                ' Any league other than NFL, NCAA included, gets five numbered postseason weeks.
                rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("1", "1"))
                rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("2", "2"))
                rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("3", "3"))
                rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("4", "4"))
                rckddlWeek.Items.Add(New Telerik.WinControls.UI.RadListDataItem("5", "5"))
            End If
        End If

        'Select the first item in the list by default
        rckddlWeek.Items(0).Selected = True
    End Sub
    ''' <summary>
    ''' Moves the second strip of the command bar's first row to the right edge by setting its X to
    ''' the bar width minus the strip width while keeping its Y. For example, a bar 800 pixels wide
    ''' and a strip 220 pixels wide give a desired X of 580. The position is computed once from the
    ''' current sizes, so it does not follow a later resize unless this method is called again.
    ''' </summary>
    Private Sub RightAlignCommandStrip()
        Dim cmdBar As Telerik.WinControls.UI.RadCommandBar
        Dim cmdBarStrip As CommandBarStripElement

        cmdBar = rcbrSearchCommands
        ' These checks leave a bar with no rows or no strips untouched.
        If (cmdBar.CommandBarElement.Rows.Count > 0) Then
            If (cmdBar.CommandBarElement.Rows.Item(0).Strips.Count > 0) Then
                ' Index 1 picks the second strip in row 0; that strip, not the first, is the one
                ' pushed to the right.
                cmdBarStrip = cmdBar.CommandBarElement.Rows.Item(0).Strips(1)
                cmdBarStrip.DesiredLocation = New PointF(cmdBar.Width - cmdBarStrip.Size.Width, cmdBarStrip.Location.Y)
            End If
        End If
    End Sub
    ''' <summary>
    ''' This method will be used on any toggle button group to handle " grouping" on them
    ''' </summary>
    ''' <param name="groupName">This will be the TAG value assigned to the toggle buttons in each group</param>
    ''' <param name="selectedToggle">This is passed to indicate which of the buttons in a give nbutton group
    ''' has changed. It will be held in a variable to allow the "can uncheck" functionality as these buttons
    ''' for the most part should always have one selelcted</param>
    ''' <param name="StateChangedMethod">This is the name of the method that handles the state changed event
    ''' which is passed here (creating an Addhandler</param>
    ''' <remarks></remarks>
    Private Sub ToggleGroupOff(ByVal groupName As String, selectedToggle As RadToggleButton, StateChangedMethod As StateChangedEventHandler)
        ' Every page of rpgvwSearchPages is searched, not just the visible one, so buttons of one
        ' group that sit on different pages are still switched off together.
        For Each pg As RadPageViewPage In rpgvwSearchPages.Pages
            ' The search goes only one level below each page: the page's own controls plus the
            ' children of each of them. A toggle nested inside a panel within a panel is never
            ' reached and keeps its state.
            For Each c As Control In pg.Controls.Cast(Of Control).Concat(pg.Controls.Cast(Of Control).SelectMany(Function(panel) panel.Controls.Cast(Of Control)))
                ' The children of each page and of the panels that lay out a page are checked.
                ' The Tag must equal the group name passed in.
                If TypeOf c Is RadToggleButton AndAlso c.Tag = groupName Then
                    Dim btn As RadToggleButton = DirectCast(c, RadToggleButton)
                    ' The button that triggered the call is skipped and buttons already Off are
                    ' passed over, so only buttons actually on have their state and handlers
                    ' touched.
                    If (btn IsNot selectedToggle AndAlso btn.ToggleState = ToggleState.On) Then  'Dont turn off the button that's selected
                        ' Trace without this step: turning button A off would raise the Changed
                        ' handler for A. That handler records A as selected and calls this method
                        ' again with A, which switches the newly clicked button back off.
                        RemoveHandler btn.ToggleStateChanged, StateChangedMethod 'Remove handler so changing state of other buttons doesn't "turn off the changed one"
                        ' Only ToggleStateChanged is detached. A ToggleStateChanging handler such
                        ' as StartingYardLineToggleStateChanging still runs for this change, and
                        ' it lets it through because btn is not the recorded selected button.
                        btn.ToggleState = ToggleState.Off ' turn the toggle off
                        ' The handler passed in must be the same method that was attached.
                        ' Otherwise RemoveHandler removes nothing and AddHandler attaches a second
                        ' copy, so later clicks run the handler twice.
                        AddHandler btn.ToggleStateChanged, StateChangedMethod ' add back in
                    End If
                End If
            Next
        Next
    End Sub
#End Region

#Region "Page General Controls"
    ''' <summary>
    ''' This will prevent the user from being able to uncheck this button in the group
    ''' </summary>
    ''' <param name="sender">Button in a group sending the action</param>
    ''' <param name="args">State event</param>
    Private Sub StartingYardLineToggleStateChanging(sender As Object, args As Telerik.WinControls.UI.StateChangingEventArgs)
        ' DirectCast throws InvalidCastException if this handler is attached to anything other
        ' than a RadToggleButton.
        Dim btn As RadToggleButton = DirectCast(sender, RadToggleButton)
        ' Only a change to Off on the button recorded as selected is cancelled; turning any button
        ' On, or turning off a different button, goes through. With And instead of AndAlso, both
        ' comparisons are always evaluated.
        If args.NewValue = ToggleState.Off And _
            btn Is startingYardLineSelectedButton Then ' Prevent the RadiobuttonGroup from toggling off
            ' Cancelling keeps the clicked button On, so clicking the selected button a second
            ' time leaves the group as it was.
            args.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' This method groups the starting yard line toggle buttons
    ''' </summary>
    ''' <param name="sender">Button in a group sending the action</param>
    ''' <param name="args">State event</param>
    Private Sub StartingYardLineToggleStateChanged(sender As Object, args As Telerik.WinControls.UI.StateChangedEventArgs)
        ' The field is updated before ToggleGroupOff runs, which the Changing handler relies on.
        ' Example: B is clicked while A is on, and the field becomes B first, so A's change to Off
        ' is not cancelled. Had the field still held A, A's switch-off would be cancelled and both
        ' buttons would stay on.
        startingYardLineSelectedButton = DirectCast(sender, RadToggleButton)
        ' The group name must equal the Tag on the starting yard line buttons, and the delegate
        ' must be this same method so ToggleGroupOff can detach and reattach exactly the handler
        ' that is wired up.
        ToggleGroupOff("startingYardLine", startingYardLineSelectedButton, AddressOf StartingYardLineToggleStateChanged)
    End Sub
    ''' <summary>
    ''' This will prevent the user from being able to uncheck this button in the group
    ''' </summary>
    ''' <param name="sender">Button in a group sending the action</param>
    ''' <param name="args">State event</param>
    Private Sub EndingYardLineToggleStateChanging(sender As Object, args As Telerik.WinControls.UI.StateChangingEventArgs)
        ' Like the starting yard line handler, the cast assumes only RadToggleButton senders.
        Dim btn As RadToggleButton = DirectCast(sender, RadToggleButton)
        ' Here the comparison is against endingYardLineSelectedButton, so the two yard line groups
        ' protect their selected buttons independently.
        If args.NewValue = ToggleState.Off And _
            btn Is endingYardLineSelectedButton Then ' Prevent the RadiobuttonGroup from toggling off
            ' The cancel leaves the recorded ending button On, which keeps one button on in this
            ' group after the first selection.
            args.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' This method groups the ending yard line toggle buttons
    ''' </summary>
    ''' <param name="sender">Button in a group sending the action</param>
    ''' <param name="args">State event</param>
    Private Sub EndingYardLineToggleStateChanged(sender As Object, args As Telerik.WinControls.UI.StateChangedEventArgs)
        ' As in the starting group, recording the sender before ToggleGroupOff lets the other
        ' ending buttons pass the Changing check as they are switched off.
        endingYardLineSelectedButton = DirectCast(sender, RadToggleButton)
        ' The endingYardLine name must match the Tag on the ending buttons exactly, or no button
        ' is found and the previously selected one stays on alongside the new one.
        ToggleGroupOff("endingYardLine", endingYardLineSelectedButton, AddressOf EndingYardLineToggleStateChanged)
    End Sub
#End Region


End Class
