Imports Telerik.WinControls.UI

Partial Class frmPlaySearch

    ''' <summary>
    ''' The search command bar above two pages of search criteria (games and play statistics; advanced), with Apply.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim flowGames As New FlowLayoutPanel()
        flowGames.Dock = DockStyle.Fill
        flowGames.AutoScroll = True
        Dim flowAdvanced As New FlowLayoutPanel()
        flowAdvanced.Dock = DockStyle.Fill
        flowAdvanced.AutoScroll = True
        Me.rddchkStatistics = New Telerik.WinControls.UI.RadCheckedDropDownList()
        Me.rddlStatsCategory = New Telerik.WinControls.UI.RadDropDownList()
        Me.rspnStatsYardsMin = New Telerik.WinControls.UI.RadSpinEditor()
        Me.rlblStatisticYards = New Telerik.WinControls.UI.RadLabel()
        Me.rlblStatYardsTo = New Telerik.WinControls.UI.RadLabel()
        Me.rspnStatsYardsMax = New Telerik.WinControls.UI.RadSpinEditor()
        Me.rlblPlaySituation = New Telerik.WinControls.UI.RadLabel()
        Me.rlblPlayType = New Telerik.WinControls.UI.RadLabel()
        Me.rddlPlaySituationPlayType = New Telerik.WinControls.UI.RadDropDownList()
        Me.rckddlDown = New Telerik.WinControls.UI.RadCheckedDropDownList()
        Me.rlblDown = New Telerik.WinControls.UI.RadLabel()
        Me.rckddlQuarter = New Telerik.WinControls.UI.RadCheckedDropDownList()
        Me.rlblQuarter = New Telerik.WinControls.UI.RadLabel()
        Me.rlblYardsToGoTo = New Telerik.WinControls.UI.RadLabel()
        Me.rspnYardsToGoMax = New Telerik.WinControls.UI.RadSpinEditor()
        Me.rspnYardsToGoMin = New Telerik.WinControls.UI.RadSpinEditor()
        Me.rlblYardsToGo = New Telerik.WinControls.UI.RadLabel()
        Me.rddlSituation = New Telerik.WinControls.UI.RadDropDownList()
        Me.rlblSituation = New Telerik.WinControls.UI.RadLabel()
        Me.rlblStartingYardLine = New Telerik.WinControls.UI.RadLabel()
        Me.rtbStartingYardLineOpp = New Telerik.WinControls.UI.RadToggleButton()
        Me.rtbStartingYardLineOwn = New Telerik.WinControls.UI.RadToggleButton()
        Me.rlblStartingYardLineTo = New Telerik.WinControls.UI.RadLabel()
        Me.rspnStartingYardLineMax = New Telerik.WinControls.UI.RadSpinEditor()
        Me.rspnStartingYardLineMin = New Telerik.WinControls.UI.RadSpinEditor()
        Me.rtxtClockTime = New Telerik.WinControls.UI.RadTextBoxControl()
        Me.rlblClockTimeLTorEQ = New Telerik.WinControls.UI.RadLabel()
        Me.rlblClockTime = New Telerik.WinControls.UI.RadLabel()
        Me.rtbEndingYardLineOpp = New Telerik.WinControls.UI.RadToggleButton()
        Me.rtbEndingYardLineOwn = New Telerik.WinControls.UI.RadToggleButton()
        Me.rlblPlayerParticipationAndPlayDescr = New Telerik.WinControls.UI.RadLabel()
        Me.rlblSepLine2 = New Telerik.WinControls.UI.RadLabel()
        Me.rlblPlayers = New Telerik.WinControls.UI.RadLabel()
        Me.rlstPlayers = New Telerik.WinControls.UI.RadListControl()
        Me.rtbPlayersNot = New Telerik.WinControls.UI.RadToggleButton()
        Me.rtbPlayersOr = New Telerik.WinControls.UI.RadToggleButton()
        Me.rtbPlayersAnd = New Telerik.WinControls.UI.RadToggleButton()
        Me.rlblPlayDescription = New Telerik.WinControls.UI.RadLabel()
        Me.rtxtPlayDescription = New Telerik.WinControls.UI.RadTextBoxControl()
        Me.rbtnAddPlayer = New Telerik.WinControls.UI.RadButton()
        Me.rbtnRemovePlayer = New Telerik.WinControls.UI.RadButton()
        Me.rddlConferenceNCAA = New Telerik.WinControls.UI.RadDropDownList()
        Me.rddlDivisionNCAA = New Telerik.WinControls.UI.RadDropDownList()
        Me.rlblSepLine1 = New Telerik.WinControls.UI.RadLabel()
        Me.rcblblSearchName = New Telerik.WinControls.UI.CommandBarLabel()
        Me.CommandBarRowElement1 = New Telerik.WinControls.UI.CommandBarRowElement()
        Me.rcbstrpSearchName = New Telerik.WinControls.UI.CommandBarStripElement()
        Me.rcbstrpMain = New Telerik.WinControls.UI.CommandBarStripElement()
        Me.rcbbtnClear = New Telerik.WinControls.UI.CommandBarButton()
        Me.rcbbtnSave = New Telerik.WinControls.UI.CommandBarButton()
        Me.rcbbtnLoad = New Telerik.WinControls.UI.CommandBarButton()
        Me.rcbrSearchCommands = New Telerik.WinControls.UI.RadCommandBar()
        Me.rbtnApply = New Telerik.WinControls.UI.RadButton()
        Me.CommandBarStripElement1 = New Telerik.WinControls.UI.CommandBarStripElement()
        Me.CommandBarRowElement2 = New Telerik.WinControls.UI.CommandBarRowElement()
        Me.rpgvwSearchPages = New Telerik.WinControls.UI.RadPageView()
        Me.rpgvwGamesPlayStats = New Telerik.WinControls.UI.RadPageViewPage()
        Me.rpgvwAdvanced = New Telerik.WinControls.UI.RadPageViewPage()
        Me.rlblGames = New Telerik.WinControls.UI.RadLabel()
        Me.rlblLeague = New Telerik.WinControls.UI.RadLabel()
        Me.rddlLeague = New Telerik.WinControls.UI.RadDropDownList()
        Me.rddlDivision = New Telerik.WinControls.UI.RadDropDownList()
        Me.rlblDivision = New Telerik.WinControls.UI.RadLabel()
        Me.rddlConference = New Telerik.WinControls.UI.RadDropDownList()
        Me.rlblConference = New Telerik.WinControls.UI.RadLabel()
        Me.rddlClub = New Telerik.WinControls.UI.RadDropDownList()
        Me.rlblClub = New Telerik.WinControls.UI.RadLabel()
        Me.rlblSeason = New Telerik.WinControls.UI.RadLabel()
        Me.rddlSeasonType = New Telerik.WinControls.UI.RadDropDownList()
        Me.rlblSeasonType = New Telerik.WinControls.UI.RadLabel()
        Me.rckddlSeason = New Telerik.WinControls.UI.RadCheckedDropDownList()
        Me.rckddlWeek = New Telerik.WinControls.UI.RadCheckedDropDownList()
        Me.rlblWeek = New Telerik.WinControls.UI.RadLabel()
        Me.rlblPlayStats = New Telerik.WinControls.UI.RadLabel()
        Me.rlblPlayer = New Telerik.WinControls.UI.RadLabel()
        Me.rtxtPlayer = New Telerik.WinControls.UI.RadTextBoxControl()
        Me.CommandBarStripElement2 = New Telerik.WinControls.UI.CommandBarStripElement()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()

        'rddchkStatistics
        Me.rddchkStatistics.Name = "rddchkStatistics"
        'rddlStatsCategory
        Me.rddlStatsCategory.Name = "rddlStatsCategory"
        'rspnStatsYardsMin
        Me.rspnStatsYardsMin.Name = "rspnStatsYardsMin"
        'rlblStatisticYards
        Me.rlblStatisticYards.Name = "rlblStatisticYards"
        Me.rlblStatisticYards.Text = "Statistic Yards"
        'rlblStatYardsTo
        Me.rlblStatYardsTo.Name = "rlblStatYardsTo"
        Me.rlblStatYardsTo.Text = "to"
        'rspnStatsYardsMax
        Me.rspnStatsYardsMax.Name = "rspnStatsYardsMax"
        'rlblPlaySituation
        Me.rlblPlaySituation.Name = "rlblPlaySituation"
        Me.rlblPlaySituation.Text = "Play Situation"
        'rlblPlayType
        Me.rlblPlayType.Name = "rlblPlayType"
        Me.rlblPlayType.Text = "Play Type"
        'rddlPlaySituationPlayType
        Me.rddlPlaySituationPlayType.Name = "rddlPlaySituationPlayType"
        'rckddlDown
        Me.rckddlDown.Name = "rckddlDown"
        'rlblDown
        Me.rlblDown.Name = "rlblDown"
        Me.rlblDown.Text = "Down"
        'rckddlQuarter
        Me.rckddlQuarter.Name = "rckddlQuarter"
        'rlblQuarter
        Me.rlblQuarter.Name = "rlblQuarter"
        Me.rlblQuarter.Text = "Quarter"
        'rlblYardsToGoTo
        Me.rlblYardsToGoTo.Name = "rlblYardsToGoTo"
        Me.rlblYardsToGoTo.Text = "to"
        'rspnYardsToGoMax
        Me.rspnYardsToGoMax.Name = "rspnYardsToGoMax"
        'rspnYardsToGoMin
        Me.rspnYardsToGoMin.Name = "rspnYardsToGoMin"
        'rlblYardsToGo
        Me.rlblYardsToGo.Name = "rlblYardsToGo"
        Me.rlblYardsToGo.Text = "Yards To Go"
        'rddlSituation
        Me.rddlSituation.Name = "rddlSituation"
        'rlblSituation
        Me.rlblSituation.Name = "rlblSituation"
        Me.rlblSituation.Text = "Situation"
        'rlblStartingYardLine
        Me.rlblStartingYardLine.Name = "rlblStartingYardLine"
        Me.rlblStartingYardLine.Text = "Starting Yard Line"
        'rtbStartingYardLineOpp
        Me.rtbStartingYardLineOpp.Name = "rtbStartingYardLineOpp"
        Me.rtbStartingYardLineOpp.Text = "Opp"
        'rtbStartingYardLineOwn
        Me.rtbStartingYardLineOwn.Name = "rtbStartingYardLineOwn"
        Me.rtbStartingYardLineOwn.Text = "Own"
        'rlblStartingYardLineTo
        Me.rlblStartingYardLineTo.Name = "rlblStartingYardLineTo"
        Me.rlblStartingYardLineTo.Text = "to"
        'rspnStartingYardLineMax
        Me.rspnStartingYardLineMax.Name = "rspnStartingYardLineMax"
        'rspnStartingYardLineMin
        Me.rspnStartingYardLineMin.Name = "rspnStartingYardLineMin"
        'rtxtClockTime
        Me.rtxtClockTime.Name = "rtxtClockTime"
        'rlblClockTimeLTorEQ
        Me.rlblClockTimeLTorEQ.Name = "rlblClockTimeLTorEQ"
        Me.rlblClockTimeLTorEQ.Text = "<="
        'rlblClockTime
        Me.rlblClockTime.Name = "rlblClockTime"
        Me.rlblClockTime.Text = "Clock Time"
        'rtbEndingYardLineOpp
        Me.rtbEndingYardLineOpp.Name = "rtbEndingYardLineOpp"
        Me.rtbEndingYardLineOpp.Text = "Opp"
        'rtbEndingYardLineOwn
        Me.rtbEndingYardLineOwn.Name = "rtbEndingYardLineOwn"
        Me.rtbEndingYardLineOwn.Text = "Own"
        'rlblPlayerParticipationAndPlayDescr
        Me.rlblPlayerParticipationAndPlayDescr.Name = "rlblPlayerParticipationAndPlayDescr"
        Me.rlblPlayerParticipationAndPlayDescr.Text = "Player Participation and Play Description"
        'rlblSepLine2
        Me.rlblSepLine2.Name = "rlblSepLine2"
        Me.rlblSepLine2.Text = ""
        'rlblPlayers
        Me.rlblPlayers.Name = "rlblPlayers"
        Me.rlblPlayers.Text = "Players"
        'rlstPlayers
        'rtbPlayersNot
        Me.rtbPlayersNot.Name = "rtbPlayersNot"
        Me.rtbPlayersNot.Text = "Not"
        'rtbPlayersOr
        Me.rtbPlayersOr.Name = "rtbPlayersOr"
        Me.rtbPlayersOr.Text = "Or"
        'rtbPlayersAnd
        Me.rtbPlayersAnd.Name = "rtbPlayersAnd"
        Me.rtbPlayersAnd.Text = "And"
        'rlblPlayDescription
        Me.rlblPlayDescription.Name = "rlblPlayDescription"
        Me.rlblPlayDescription.Text = "Play Description"
        'rtxtPlayDescription
        Me.rtxtPlayDescription.Name = "rtxtPlayDescription"
        'rbtnAddPlayer
        Me.rbtnAddPlayer.Name = "rbtnAddPlayer"
        Me.rbtnAddPlayer.Text = "Add"
        'rbtnRemovePlayer
        Me.rbtnRemovePlayer.Name = "rbtnRemovePlayer"
        Me.rbtnRemovePlayer.Text = "Remove"
        'rddlConferenceNCAA
        Me.rddlConferenceNCAA.Name = "rddlConferenceNCAA"
        'rddlDivisionNCAA
        Me.rddlDivisionNCAA.Name = "rddlDivisionNCAA"
        'rlblSepLine1
        Me.rlblSepLine1.Name = "rlblSepLine1"
        Me.rlblSepLine1.Text = ""
        'rcblblSearchName
        Me.rcblblSearchName.Name = "rcblblSearchName"
        Me.rcblblSearchName.Text = ""
        'CommandBarRowElement1
        Me.CommandBarRowElement1.Strips.Add(Me.rcbstrpMain)
        Me.CommandBarRowElement1.Strips.Add(Me.rcbstrpSearchName)
        'rcbstrpSearchName
        Me.rcbstrpSearchName.Name = "rcbstrpSearchName"
        Me.rcbstrpSearchName.Items.Add(Me.rcblblSearchName)
        'rcbstrpMain
        Me.rcbstrpMain.Name = "rcbstrpMain"
        Me.rcbstrpMain.Items.Add(Me.rcbbtnClear)
        Me.rcbstrpMain.Items.Add(Me.rcbbtnSave)
        Me.rcbstrpMain.Items.Add(Me.rcbbtnLoad)
        'rcbbtnClear
        Me.rcbbtnClear.Name = "rcbbtnClear"
        Me.rcbbtnClear.Text = "Clear"
        'rcbbtnSave
        Me.rcbbtnSave.Name = "rcbbtnSave"
        Me.rcbbtnSave.Text = "Save"
        'rcbbtnLoad
        Me.rcbbtnLoad.Name = "rcbbtnLoad"
        Me.rcbbtnLoad.Text = "Load"
        'rcbrSearchCommands
        Me.rcbrSearchCommands.Name = "rcbrSearchCommands"
        Me.rcbrSearchCommands.Dock = DockStyle.Top
        Me.rcbrSearchCommands.Height = 32
        Me.rcbrSearchCommands.Rows.Add(Me.CommandBarRowElement1)
        'rbtnApply
        Me.rbtnApply.Name = "rbtnApply"
        Me.rbtnApply.Text = "Apply"
        Me.rbtnApply.Dock = DockStyle.Bottom
        Me.rbtnApply.Height = 32
        'CommandBarStripElement1
        Me.CommandBarStripElement1.Name = "CommandBarStripElement1"
        'CommandBarRowElement2
        'rpgvwSearchPages
        Me.rpgvwSearchPages.Name = "rpgvwSearchPages"
        Me.rpgvwSearchPages.Dock = DockStyle.Fill
        Me.rpgvwSearchPages.Pages.Add(Me.rpgvwGamesPlayStats)
        Me.rpgvwSearchPages.Pages.Add(Me.rpgvwAdvanced)
        'rpgvwGamesPlayStats
        Me.rpgvwGamesPlayStats.Text = "Games / Play Stats"
        'rpgvwAdvanced
        Me.rpgvwAdvanced.Text = "Advanced"
        'rlblGames
        Me.rlblGames.Name = "rlblGames"
        Me.rlblGames.Text = "Games"
        'rlblLeague
        Me.rlblLeague.Name = "rlblLeague"
        Me.rlblLeague.Text = "League"
        'rddlLeague
        Me.rddlLeague.Name = "rddlLeague"
        'rddlDivision
        Me.rddlDivision.Name = "rddlDivision"
        'rlblDivision
        Me.rlblDivision.Name = "rlblDivision"
        Me.rlblDivision.Text = "Division"
        'rddlConference
        Me.rddlConference.Name = "rddlConference"
        'rlblConference
        Me.rlblConference.Name = "rlblConference"
        Me.rlblConference.Text = "Conference"
        'rddlClub
        Me.rddlClub.Name = "rddlClub"
        'rlblClub
        Me.rlblClub.Name = "rlblClub"
        Me.rlblClub.Text = "Club"
        'rlblSeason
        Me.rlblSeason.Name = "rlblSeason"
        Me.rlblSeason.Text = "Season"
        'rddlSeasonType
        Me.rddlSeasonType.Name = "rddlSeasonType"
        'rlblSeasonType
        Me.rlblSeasonType.Name = "rlblSeasonType"
        Me.rlblSeasonType.Text = "Season Type"
        'rckddlSeason
        Me.rckddlSeason.Name = "rckddlSeason"
        'rckddlWeek
        Me.rckddlWeek.Name = "rckddlWeek"
        'rlblWeek
        Me.rlblWeek.Name = "rlblWeek"
        Me.rlblWeek.Text = "Week"
        'rlblPlayStats
        Me.rlblPlayStats.Name = "rlblPlayStats"
        Me.rlblPlayStats.Text = "Play Stats"
        'rlblPlayer
        Me.rlblPlayer.Name = "rlblPlayer"
        Me.rlblPlayer.Text = "Player"
        'rtxtPlayer
        Me.rtxtPlayer.Name = "rtxtPlayer"
        'CommandBarStripElement2
        Me.CommandBarStripElement2.Name = "CommandBarStripElement2"
        'btnClose
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Text = "Close"
        'btnApply
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Text = "Apply"

        Me.Controls.Add(Me.rpgvwSearchPages)
        Me.Controls.Add(Me.rcbrSearchCommands)
        Me.Controls.Add(Me.rbtnApply)
        Me.rpgvwGamesPlayStats.Controls.Add(flowGames)
        Me.rpgvwAdvanced.Controls.Add(flowAdvanced)
        ' Each label stands before the field it names, in reading order; a flow break ends each line.
        flowGames.Controls.Add(Me.rlblGames)
        flowGames.SetFlowBreak(Me.rlblGames, True)
        flowGames.Controls.Add(Me.rlblLeague)
        flowGames.Controls.Add(Me.rddlLeague)
        flowGames.SetFlowBreak(Me.rddlLeague, True)
        flowGames.Controls.Add(Me.rlblDivision)
        flowGames.Controls.Add(Me.rddlConference)
        flowGames.Controls.Add(Me.rddlDivisionNCAA)
        flowGames.Controls.Add(Me.rlblConference)
        flowGames.Controls.Add(Me.rddlDivision)
        flowGames.Controls.Add(Me.rddlConferenceNCAA)
        flowGames.Controls.Add(Me.rlblClub)
        flowGames.Controls.Add(Me.rddlClub)
        flowGames.SetFlowBreak(Me.rddlClub, True)
        flowGames.Controls.Add(Me.rlblSeason)
        flowGames.Controls.Add(Me.rckddlSeason)
        flowGames.Controls.Add(Me.rlblSeasonType)
        flowGames.Controls.Add(Me.rddlSeasonType)
        flowGames.Controls.Add(Me.rlblWeek)
        flowGames.Controls.Add(Me.rckddlWeek)
        flowGames.SetFlowBreak(Me.rckddlWeek, True)
        flowGames.Controls.Add(Me.rlblPlayStats)
        flowGames.SetFlowBreak(Me.rlblPlayStats, True)
        flowGames.Controls.Add(Me.rlblPlayer)
        flowGames.Controls.Add(Me.rtxtPlayer)
        flowGames.SetFlowBreak(Me.rtxtPlayer, True)
        flowGames.Controls.Add(Me.btnClose)
        flowGames.Controls.Add(Me.btnApply)
        flowAdvanced.Controls.Add(Me.rddlStatsCategory)
        flowAdvanced.Controls.Add(Me.rddchkStatistics)
        flowAdvanced.SetFlowBreak(Me.rddchkStatistics, True)
        flowAdvanced.Controls.Add(Me.rlblStatisticYards)
        flowAdvanced.Controls.Add(Me.rspnStatsYardsMin)
        flowAdvanced.Controls.Add(Me.rlblStatYardsTo)
        flowAdvanced.Controls.Add(Me.rspnStatsYardsMax)
        flowAdvanced.SetFlowBreak(Me.rspnStatsYardsMax, True)
        flowAdvanced.Controls.Add(Me.rlblSepLine1)
        flowAdvanced.SetFlowBreak(Me.rlblSepLine1, True)
        flowAdvanced.Controls.Add(Me.rlblPlaySituation)
        flowAdvanced.SetFlowBreak(Me.rlblPlaySituation, True)
        flowAdvanced.Controls.Add(Me.rlblPlayType)
        flowAdvanced.Controls.Add(Me.rddlPlaySituationPlayType)
        flowAdvanced.SetFlowBreak(Me.rddlPlaySituationPlayType, True)
        flowAdvanced.Controls.Add(Me.rlblDown)
        flowAdvanced.Controls.Add(Me.rckddlDown)
        flowAdvanced.Controls.Add(Me.rlblQuarter)
        flowAdvanced.Controls.Add(Me.rckddlQuarter)
        flowAdvanced.SetFlowBreak(Me.rckddlQuarter, True)
        flowAdvanced.Controls.Add(Me.rlblYardsToGo)
        flowAdvanced.Controls.Add(Me.rspnYardsToGoMin)
        flowAdvanced.Controls.Add(Me.rlblYardsToGoTo)
        flowAdvanced.Controls.Add(Me.rspnYardsToGoMax)
        flowAdvanced.SetFlowBreak(Me.rspnYardsToGoMax, True)
        flowAdvanced.Controls.Add(Me.rlblSituation)
        flowAdvanced.Controls.Add(Me.rddlSituation)
        flowAdvanced.SetFlowBreak(Me.rddlSituation, True)
        flowAdvanced.Controls.Add(Me.rlblStartingYardLine)
        flowAdvanced.Controls.Add(Me.rtbStartingYardLineOpp)
        flowAdvanced.Controls.Add(Me.rtbStartingYardLineOwn)
        flowAdvanced.Controls.Add(Me.rspnStartingYardLineMin)
        flowAdvanced.Controls.Add(Me.rlblStartingYardLineTo)
        flowAdvanced.Controls.Add(Me.rtbEndingYardLineOpp)
        flowAdvanced.Controls.Add(Me.rtbEndingYardLineOwn)
        flowAdvanced.Controls.Add(Me.rspnStartingYardLineMax)
        flowAdvanced.SetFlowBreak(Me.rspnStartingYardLineMax, True)
        flowAdvanced.Controls.Add(Me.rlblClockTime)
        flowAdvanced.Controls.Add(Me.rlblClockTimeLTorEQ)
        flowAdvanced.Controls.Add(Me.rtxtClockTime)
        flowAdvanced.SetFlowBreak(Me.rtxtClockTime, True)
        flowAdvanced.Controls.Add(Me.rlblSepLine2)
        flowAdvanced.SetFlowBreak(Me.rlblSepLine2, True)
        flowAdvanced.Controls.Add(Me.rlblPlayerParticipationAndPlayDescr)
        flowAdvanced.SetFlowBreak(Me.rlblPlayerParticipationAndPlayDescr, True)
        flowAdvanced.Controls.Add(Me.rlblPlayers)
        flowAdvanced.Controls.Add(Me.rlstPlayers)
        flowAdvanced.Controls.Add(Me.rbtnAddPlayer)
        flowAdvanced.Controls.Add(Me.rbtnRemovePlayer)
        flowAdvanced.Controls.Add(Me.rtbPlayersAnd)
        flowAdvanced.Controls.Add(Me.rtbPlayersOr)
        flowAdvanced.Controls.Add(Me.rtbPlayersNot)
        flowAdvanced.SetFlowBreak(Me.rtbPlayersNot, True)
        flowAdvanced.Controls.Add(Me.rlblPlayDescription)
        flowAdvanced.Controls.Add(Me.rtxtPlayDescription)
        ' The list, spin and text controls have no size of their own: each gets one to show in the flow,
        ' buttons and numbers a narrower one so that a line holds its label and all its fields.
        For Each c As Control In flowGames.Controls.Cast(Of Control).Concat(flowAdvanced.Controls.Cast(Of Control))
            If c.Width = 0 Then c.Size = New Size(If(TypeOf c Is RadButton OrElse TypeOf c Is RadSpinEditor, 70, 150), If(c Is Me.rlstPlayers, 80, 24))
        Next
        ' The docked command bar, pages and Apply sit below the dialog's title line.
        Me.Padding = New Padding(0, 42, 0, 0)
        Me.ClientSize = New Size(720, 640)
        Me.Name = "frmPlaySearch"
        Me.Text = "Play Search"
        Me.ShowInTaskbar = False
    End Sub

End Class
