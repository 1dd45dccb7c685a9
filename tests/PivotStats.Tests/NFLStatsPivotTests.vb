Imports System.Data
Imports PivotStats
Imports Xunit

Public Class NFLStatsPivotTests
    ' Plays as "Season Week playid Yards", pivoted on Season then Week.
    Private Shared Function Pivot() As NFLStatsPivot
        ' Columns added by name alone are String columns, so Season, Week and Yards are stored as
        ' text.
        Dim table As New DataTable
        For Each name In "GameKey Season Season_Type Week HomeClubName VisitClubName HomeClub VisitClub playid sequence Quarter Down YardsToGo yardline PossessionTeam ClockTime PrePlayByPlay playdescription Yards".Split(" "c)
            table.Columns.Add(name)
        Next
        ' Each string holds season, week, play id and yards, split on spaces below.
        For Each play In {"2020 1 1 5", "2020 1 2 -2", "2020 2 3 10", "2020 3 5 1", "2020 3 6 1", "2020 3 7 2", "2021 1 4 7"}
            Dim v = play.Split(" "c)
            ' Values follow the column order above; only season, week, play id and yards vary
            ' between rows.
            table.Rows.Add(1, v(0), "REG", v(1), "Home", "Visitors", "HOM", "VIS", v(2), 1, 1, 1, 10, 20, "HOM", "15:00", "", "run", v(3))
        Next
        Dim statsPivot As New NFLStatsPivot(table)
        ' Season is the first level of the tree and Week the second, below it.
        statsPivot.pivotColumns = New PivotColumns From {New PivotColumn With {.columnName = "Season"}, New PivotColumn With {.columnName = "Week"}}
        statsPivot.pivotData()
        Return statsPivot
    End Function

    <Fact>
    Public Sub PivotCountsPlaysAndSumsYardsAtEachLevel()
        Dim root = Pivot().rootPivotField

        ' All seven plays: 5 - 2 + 10 + 1 + 1 + 2 + 7 = 24 yards.
        Assert.Equal(7, root.playCount)
        Assert.Equal(24, root.sumOfYards)
        Dim season2020 = root.children(0)
        Assert.Equal("2020", season2020.value)
        Assert.Equal(6, season2020.playCount)
        ' The 2020 season holds six plays: 5 - 2 + 10 + 1 + 1 + 2 = 17.
        Assert.Equal(17, season2020.sumOfYards)
        Dim week1 = season2020.children(0)
        Assert.Equal(2, week1.playCount)
        Assert.Equal(3, week1.sumOfYards)
        ' Week 1 holds 5 and -2, a sum of 3 over 2 plays, so the average is 1.5.
        Assert.Equal(1.5, week1.avgYards)
        ' Below Week there is one child for each of week 1's two plays.
        Assert.Equal(2, week1.children.Count)
        ' Season 2021 has a single play of 7 yards.
        Assert.Equal(7, root.children(1).sumOfYards)
    End Sub

    <Fact>
    Public Sub PivotingAgainGivesTheSameRootTotals()
        Dim statsPivot = Pivot()

        ' A second pivot has to rebuild the tree rather than add to it; otherwise the totals would
        ' double to 14 and 48.
        statsPivot.pivotData()

        Assert.Equal(7, statsPivot.rootPivotField.playCount)
        Assert.Equal(24, statsPivot.rootPivotField.sumOfYards)
    End Sub

    <Fact>
    Public Sub EmptyTablePivotsToAnEmptyTree()
        ' A table with only the Season column and no rows.
        Dim table As New DataTable
        table.Columns.Add("Season")
        Dim statsPivot As New NFLStatsPivot(table)

        statsPivot.pivotColumns = New PivotColumns From {New PivotColumn With {.columnName = "Season"}}
        statsPivot.pivotData()

        ' With no rows the root counts no plays and has no children.
        Assert.Equal(0, statsPivot.rootPivotField.playCount)
        Assert.Empty(statsPivot.rootPivotField.children)
    End Sub

    <Fact>
    Public Sub SortingBySumOfYardsOrdersTheChildren()
        Dim statsPivot = Pivot()
        statsPivot.comparer.sortType = PivotFieldComparer.enumSortType.SumYardsASC

        ' Sorting starts at the root and also reaches the second level: seasons 7 (2021) before 17
        ' (2020), and weeks 3 (1), 4 (3) and 10 (2).
        statsPivot.sortData(statsPivot.rootPivotField)

        Assert.Equal({"2021", "2020"}, statsPivot.rootPivotField.children.Select(Function(f) f.value))
        Assert.Equal({"1", "3", "2"}, statsPivot.rootPivotField.children(1).children.Select(Function(f) f.value))
    End Sub
End Class
