' Builds a tree of grouped play totals from a table of play rows. The constructor checks the
' table's columns. The pivotColumns setter checks the chosen grouping columns. pivotData sorts a
' DataView by those columns in list order and walks its rows. At each level it starts a new node
' when the value differs from the previous row's, hangs a Play leaf under the deepest node and
' rolls its count and yards up to the root. Each PivotColumn's previousField carries the last node
' per level from row to row. pivotColumns must be set before pivotData, and comparer.sortType
' before sortData.
Imports System.Data

Public Class NFLStatsPivot
	''' <summary>
	''' Source rows; an empty table is stored unchecked, and pivotData then adds no nodes.
	''' </summary>
	Dim resultsTable As DataTable
	''' <summary>
	''' Ordered grouping levels: the first column is the top level of the tree and the primary sort
	''' key.
	''' </summary>
	Dim oPivotColumns As PivotColumns
	''' <summary>
	''' Root node with no parent, which is where the recursion in update stops; its totals cover
	''' every added play.
	''' </summary>
	Dim mRootPivotField As New PivotField
	''' <summary>
	''' The same list instance is reused as the root's children on every pivotData call, which
	''' clears it first.
	''' </summary>
	Dim mRootPivotFields As New PivotFields
	''' <summary>
	''' Shared by sortData; callers pick the sort key through the comparer property.
	''' </summary>
	Dim mComparer As New PivotFieldComparer
	''' <summary>
	''' Current row's value at the level being processed, with DBNull mapped to "".
	''' </summary>
	Dim columnValue As String

#Region "Constructor"
	''' <summary>
	''' An empty table is kept and returns before any column check, so it pivots to an empty tree.
	''' Otherwise every listed column must be present, or construction throws.
	''' </summary>
	Sub New(ByVal dataTable As DataTable)
		If dataTable.Rows.Count = 0 Then
			resultsTable = dataTable
			Exit Sub
		End If
		If dataTable.Columns.Contains("GameKey") = False Then
			Throw New Exception("Invalid datatable. Required column 'GameKey' cannot be found.")
		End If
		If dataTable.Columns.Contains("Season") = False Then
			Throw New Exception("Invalid datatable. Required column 'Season' cannot be found.")
		End If
		If dataTable.Columns.Contains("Season_Type") = False Then
			Throw New Exception("Invalid datatable. Required column 'Season_Type' cannot be found.")
		End If
		If dataTable.Columns.Contains("Week") = False Then
			Throw New Exception("Invalid datatable. Required column 'Week' cannot be found.")
		End If

		If dataTable.Columns.Contains("HomeClubName") = False Then
			Throw New Exception("Invalid datatable. Required column 'HomeClubName' cannot be found.")
		End If

		If dataTable.Columns.Contains("VisitClubName") = False Then
			Throw New Exception("Invalid datatable. Required column 'VisitClubName' cannot be found.")
		End If

		If dataTable.Columns.Contains("playid") = False Then
			Throw New Exception("Invalid datatable. Required column 'playid' cannot be found.")
		End If

		If dataTable.Columns.Contains("sequence") = False Then
			Throw New Exception("Invalid datatable. Required column 'sequence' cannot be found.")
		End If
		If dataTable.Columns.Contains("Quarter") = False Then
			Throw New Exception("Invalid datatable. Required column 'Quarter' cannot be found.")
		End If
		If dataTable.Columns.Contains("Down") = False Then
			Throw New Exception("Invalid datatable. Required column 'Down' cannot be found.")
		End If
		If dataTable.Columns.Contains("YardsToGo") = False Then
			Throw New Exception("Invalid datatable. Required column 'YardsToGo' cannot be found.")
		End If
		If dataTable.Columns.Contains("yardline") = False Then
			Throw New Exception("Invalid datatable. Required column 'yardline' cannot be found.")
		End If
		If dataTable.Columns.Contains("PossessionTeam") = False Then
			Throw New Exception("Invalid datatable. Required column 'PossessionTeam' cannot be found.")
		End If
		If dataTable.Columns.Contains("ClockTime") = False Then
			Throw New Exception("Invalid datatable. Required column 'ClockTime' cannot be found.")
		End If
		If dataTable.Columns.Contains("PrePlayByPlay") = False Then
			Throw New Exception("Invalid datatable. Required column 'PrePlayByPlay' cannot be found.")
		End If
		If dataTable.Columns.Contains("playdescription") = False Then
			Throw New Exception("Invalid datatable. Required column 'playdescription' cannot be found.")
		End If

		If dataTable.Columns.Contains("Yards") = False Then
			Throw New Exception("Invalid datatable. Required column 'Yards' cannot be found.")
		End If


		resultsTable = dataTable
	End Sub
#End Region

#Region "Properties"
	''' <summary>
	''' The setter checks every column name against the table and throws on the first missing one,
	''' leaving the previous value in place; the getter returns Nothing until set.
	''' </summary>
	Public Property pivotColumns As PivotColumns
		Get
			Return oPivotColumns
		End Get
		Set(ByVal value As PivotColumns)
			For Each oPivotColumn In value
				If resultsTable.Columns.Contains(oPivotColumn.columnName) = False Then
					Throw New Exception("Invalid pivotColumn: " & oPivotColumn.columnName & ". Column name not found in datatable.")
				End If
			Next
			oPivotColumns = value
		End Set
	End Property


	Public ReadOnly Property rootPivotField As PivotField
		Get
			Return mRootPivotField
		End Get
	End Property

	Public ReadOnly Property comparer As PivotFieldComparer
		Get
			Return mComparer
		End Get
	End Property


	''' <summary>
	''' Created by pivotData, so it is Nothing before the first pivot.
	''' </summary>
	Private view As DataView
	Public ReadOnly Property dataView As DataView
		Get
			Return view
		End Get
	End Property
#End Region

#Region "Methods"
	''' <summary>
	''' Joins column names with ", ", e.g. Season then Week gives "Season, Week", so DataView sorts
	''' ascending by each in turn; the first column is found by Equals against item 0, which is
	''' reference identity here.
	''' </summary>
	Private Function getSortString() As String
		Dim sortString As String = ""
		For Each oPivotColumn In oPivotColumns
			If oPivotColumn.Equals(oPivotColumns(0)) = True Then
				sortString = oPivotColumn.columnName
			Else
				sortString = sortString & ", " & oPivotColumn.columnName
			End If
		Next
		Return sortString
	End Function

	''' <summary>
	''' Rebuilds the tree from scratch; the sorted order is what lets equal values be grouped by
	''' comparing each row only with the row before it.
	''' </summary>
	Sub pivotData()
		' Root totals are reset so a second run does not add onto the first.
		If mRootPivotField.children IsNot Nothing Then
			mRootPivotField.children.Clear()
		End If
		mRootPivotField.playCount = 0
		mRootPivotField.sumOfYards = 0
		mRootPivotField.avgYards = 0
		view = New DataView(resultsTable)
		view.Sort = getSortString()
		mRootPivotField.children = mRootPivotFields
		Dim parentPivotField As PivotField = mRootPivotField
		Dim childPivotField As PivotField
		Dim childPivotFields As PivotFields
		Dim oPlay As Play

		For Each row As DataRowView In view
			' Only a row directly after one with the same PlayID is skipped; oPlay is Nothing on
			' the first row, so that row is always processed.
			If oPlay IsNot Nothing AndAlso oPlay.PlayID = row("PlayID") Then
				Continue For
			End If
			' Every row descends from the root again, moving down one level per pivot column.
			parentPivotField = mRootPivotField
			For Each oPivotColumn In oPivotColumns
				' On the first row each level gets a fresh marker node whose compareValue is
				' Nothing, so old state from a previous run cannot match.
				If row.Equals(view(0)) Then
					oPivotColumn.previousField = New PivotField
				End If

				If IsDBNull(row(oPivotColumn.columnName)) Then
					columnValue = ""
				Else
					columnValue = row(oPivotColumn.columnName)
				End If


				' VB's UCase turns Nothing into "", so a Nothing marker and an empty value would
				' compare equal; the second clause forces a new node in that case. Example: the
				' first row with Season 2010 compares "" with "2010" and creates a node.
				If UCase(oPivotColumn.previousField.compareValue) <> UCase(columnValue) _
				Or (oPivotColumn.previousField.compareValue Is Nothing And columnValue = "") Then

					childPivotField = New PivotField
					childPivotFields = New PivotFields

					childPivotField.compareValue = columnValue
					childPivotField.parent = parentPivotField
					childPivotField.children = childPivotFields
					' A PlayerID level groups by the ID but shows the row's Name column, or ""
					' when Name is null.
					If oPivotColumn.columnName.Equals("PlayerID") Then
						If IsDBNull(row("Name")) Then
							childPivotField.value = ""
						Else
							childPivotField.value = row("Name")
						End If
					Else
						childPivotField.value = columnValue
					End If

					' Attach the node, remember it for the next row at this level, and descend
					' into it.
					parentPivotField.children.Add(childPivotField)
					oPivotColumn.previousField = childPivotField
					parentPivotField = childPivotField

					' When a level changes, every deeper level's remembered compareValue is set to
					' Nothing so the next rows start new nodes there. Example: Season 2010 Week 1
					' followed by Season 2011 Week 1 must create a Week 1 node under 2011. This
					' clears compareValue on nodes already in the tree.
					If row.Equals(view(0)) = False Then
						For i = oPivotColumns.IndexOf(oPivotColumn) + 1 To oPivotColumns.Count - 1
							oPivotColumns.Item(i).previousField.compareValue = Nothing
						Next
					End If
				Else
					' The same value as the previous row, so the row reuses the node built then.
					parentPivotField = oPivotColumn.previousField
				End If

			Next
			' The play becomes a leaf under the deepest level's node.
			oPlay = createPlay(row, parentPivotField)

			parentPivotField.children.Add(oPlay)
			update(oPlay, oPlay.parent)
		Next
	End Sub

	''' <summary>
	''' Builds the leaf for one row with playCount 1; only Yards (null becomes 0) and
	''' playdescription (null becomes "") are null-guarded, and the other columns are assigned as
	''' they stand.
	''' </summary>
	Private Function createPlay(ByVal row As DataRowView, ByVal parent As PivotField) As Play
		Dim oPlay As New Play
		oPlay.value = "Play"
		oPlay.parent = parent
		oPlay.playCount = 1
		oPlay.sumOfYards = IIf(IsDBNull(row("Yards")) = True, 0, row("Yards"))

		oPlay.Gamekey = row("GameKey")
		oPlay.Season = row("Season")
		oPlay.SeasonType = row("Season_Type")
		oPlay.Week = row("Week")
		oPlay.HomeClubName = row("HomeClubName")
		oPlay.VisitClubName = row("VisitClubName")

		oPlay.HomeClubCode = row("HomeClub")
		oPlay.VisitClubCode = row("VisitClub")

		oPlay.PlayID = row("playid")
		oPlay.Sequence = row("sequence")
		oPlay.Quarter = row("Quarter")
		oPlay.Down = row("Down")
		oPlay.YardsToGo = row("YardsToGo")
		oPlay.YardLine = row("yardline")
		oPlay.PossessionTeam = row("PossessionTeam")
		oPlay.ClockTime = row("ClockTime")
		oPlay.PrePlayByPlay = row("PrePlayByPlay")
		oPlay.PlayDescription = IIf(IsDBNull(row("playdescription")) = False, row("playdescription"), "")

		Return oPlay
	End Function

	''' <summary>
	''' Adds the leaf's count and yards to each ancestor up to the root and recomputes each average.
	''' The "/" operator divides as Double and playCount is at least 1 by then. Example: plays of 5
	''' and -1 under one node give sum 4, count 2, average 2.0.
	''' </summary>
	Private Sub update(ByVal leaf As PivotField, ByVal parent As PivotField)
		parent.sumOfYards = parent.sumOfYards + leaf.sumOfYards
		parent.playCount = parent.playCount + leaf.playCount
		parent.avgYards = parent.sumOfYards / parent.playCount
		If parent.parent IsNot Nothing Then
			update(leaf, parent.parent)
		End If
	End Sub

	''' <summary>
	''' Sorts each child list with the shared comparer and recurses. Play leaves have children
	''' Nothing, so recursion stops at them.
	''' </summary>
	Sub sortData(ByVal oPivotField As PivotField)
		oPivotField.children.Sort(comparer)
		For Each child In oPivotField.children
			If child.children IsNot Nothing Then
				sortData(child)
			End If
		Next
	End Sub

	''' <summary>
	''' Writes each view row tab-separated, followed by a dashed divider line.
	''' </summary>
	Private Sub PrintView(ByVal view As DataView, ByVal label As String)
		For i = 0 To view.Count - 1
			For c = 0 To view.Table.Columns.Count - 1
				Console.Write(view(i).Row(c).ToString + vbTab)
			Next
			Console.WriteLine(vbCr & vbLf & _
			 "--------------------------------------")
		Next
		Console.WriteLine()
	End Sub

	''' <summary>
	''' Depth-first print of node values without indentation; leaves print as "Play".
	''' </summary>
	Sub printfields(ByVal rootField As PivotField)
		For Each field In rootField.children
			Console.WriteLine(field.value)
			If field.children IsNot Nothing Then
				printfields(field)
			End If
		Next
	End Sub

#End Region
End Class

''' <summary>
''' previousField is scratch state that pivotData overwrites per row, holding the last node built at
''' this level.
''' </summary>
Public Class PivotColumn
	Property columnName As String
	Property previousField As PivotField
	Property displayName As String
End Class

Public Class PivotColumns
	Inherits List(Of PivotColumn)
	''' <summary>
	''' Removes before inserting, so moveTo counts positions after removal: [A,B,C] with move(2, A)
	''' gives [B,C,A]. A column not in the list is simply inserted.
	''' </summary>
	Public Sub move(ByVal moveTo As Integer, ByVal oPivotColumn As PivotColumn)
		Remove(oPivotColumn)
		Insert(moveTo, oPivotColumn)
	End Sub

	''' <summary>
	''' PivotColumn does not override Equals, so this matches only the same instance.
	''' </summary>
	Function containsPivotColumn(ByVal oPivotColumn As PivotColumn) As Boolean
		For i = 0 To Count - 1
			If Item(i).Equals(oPivotColumn) = True Then
				Return True
			End If
		Next
		Return False
	End Function
End Class

''' <summary>
''' Tree node whose compareValue holds the grouping value and whose value holds the display text;
''' the two differ only at a PlayerID level.
''' </summary>
Public Class PivotField
	Dim mPlays As Integer
	Dim mSumYards As Integer
	Dim mAvgYards As Double
	Dim mChildren As PivotFields
	Dim mParent As PivotField
	Dim mValue As String
	Dim mCompareValue As String


	Public Property parent As PivotField
		Get
			Return mParent
		End Get
		Set(ByVal value As PivotField)
			mParent = value
		End Set
	End Property

	Public Property compareValue As String
		Get
			Return mCompareValue
		End Get
		Set(ByVal value As String)
			mCompareValue = value
		End Set
	End Property

	Public Property playCount As Integer
		Get
			Return mPlays
		End Get
		Set(ByVal value As Integer)
			mPlays = value
		End Set
	End Property

	Public Property sumOfYards As Integer
		Get
			Return mSumYards
		End Get
		Set(ByVal value As Integer)
			mSumYards = value
		End Set
	End Property

	Public Property avgYards As Double
		Get
			Return mAvgYards
		End Get
		Set(ByVal value As Double)
			mAvgYards = value
		End Set
	End Property

	Public Property children As PivotFields
		Get
			Return mChildren
		End Get
		Set(ByVal value As PivotFields)
			mChildren = value
		End Set
	End Property

	Public Property value As String
		Get
			Return mValue
		End Get
		Set(ByVal value As String)
			mValue = value
		End Set
	End Property
End Class

Public Class PivotFieldComparer
	Implements IComparer(Of PivotField)

	''' <summary>
	''' The descending keys swap the operands. With None no branch returns, so the function yields 0
	''' and every pair counts as equal, which List.Sort need not keep in order.
	''' </summary>
	Public Overloads Function Compare(ByVal x As PivotField, ByVal y As PivotField) As Integer Implements IComparer(Of PivotField).Compare
		If sortType = enumSortType.SumYardsASC Then
			Return x.sumOfYards.CompareTo(y.sumOfYards)
		ElseIf sortType = enumSortType.SumYardsDESC Then
			Return y.sumOfYards.CompareTo(x.sumOfYards)
		ElseIf sortType = enumSortType.PlayCountASC Then
			Return x.playCount.CompareTo(y.playCount)
		ElseIf sortType = enumSortType.PlayCountDESC Then
			Return y.playCount.CompareTo(x.playCount)
		ElseIf sortType = enumSortType.AvgYardsASC Then
			Return x.avgYards.CompareTo(y.avgYards)
		ElseIf sortType = enumSortType.AvgYardsDESC Then
			Return y.avgYards.CompareTo(x.avgYards)
		ElseIf sortType = enumSortType.None Then

		End If
	End Function

	Enum enumSortType
		None
		SumYardsASC
		SumYardsDESC
		PlayCountASC
		PlayCountDESC
		AvgYardsASC
		AvgYardsDESC
	End Enum

	Dim mSortType As enumSortType
	Public Property sortType As enumSortType
		Get
			Return mSortType
		End Get
		Set(ByVal value As enumSortType)
			mSortType = value
		End Set
	End Property

	Public Sub New()
		sortType = enumSortType.None
	End Sub
End Class

''' <summary>
''' pivotData links nodes through PivotField.parent and never sets this list's parent.
''' </summary>
Public Class PivotFields
	Inherits List(Of PivotField)

	Dim parentPivotField As PivotField

	Public Property parent As PivotField
		Get
			Return parentPivotField
		End Get
		Set(ByVal value As PivotField)
			parentPivotField = value
		End Set
	End Property

	''' <summary>
	''' Same remove-then-insert index rule as PivotColumns.move.
	''' </summary>
	Public Sub Move(ByVal MoveTo As Integer, ByVal oPivotField As PivotField)
		Remove(oPivotField)
		Insert(MoveTo, oPivotField)
	End Sub
End Class

''' <summary>
''' Leaf node for one row, with playCount 1 and sumOfYards taken from that row; its children stay
''' Nothing.
''' </summary>
Public Class Play
	Inherits PivotField

	Dim mLeague As String
	Dim mGamekey As Integer
	Dim mSeason As Integer
	Dim mSeasonType As String
	Dim mWeek As String
	Dim mHomeClubName As String
	Dim mVisitClubName As String
	Dim mHomeClubCode As String
	Dim mVisitClubCode As String
	Dim mPlayId As Integer
	Dim mSequence As Double
	Dim mQuarter As Int16
	Dim mDown As Int16
	Dim mYardsToGo As Int16
	Dim mYardline As String
	Dim mTimeOfDay As String
	Dim mPossessionTeam As String
	Dim mClocktime As String
	Dim mPrePlayByPlay As String
	Dim mPlayDescription As String


	Property League As String
		Get
			Return mLeague
		End Get
		Set(ByVal value As String)
			mLeague = value
		End Set
	End Property

	Property Gamekey As Long
		Get
			Return mGamekey
		End Get
		Set(ByVal value As Long)
			mGamekey = value
		End Set
	End Property

	Property Season As Integer
		Get
			Return mSeason
		End Get
		Set(ByVal value As Integer)
			mSeason = value
		End Set
	End Property

	Property SeasonType As String
		Get
			Return mSeasonType
		End Get
		Set(ByVal value As String)
			mSeasonType = value
		End Set
	End Property

	Property Week As String
		Get
			Return mWeek
		End Get
		Set(ByVal value As String)
			mWeek = value
		End Set
	End Property

	Property HomeClubName As String
		Get
			Return mHomeClubName
		End Get
		Set(ByVal value As String)
			mHomeClubName = value
		End Set
	End Property

	Property VisitClubName As String
		Get
			Return mVisitClubName
		End Get
		Set(ByVal value As String)
			mVisitClubName = value
		End Set
	End Property

	Property HomeClubCode As String
		Get
			Return mHomeClubCode
		End Get
		Set(ByVal value As String)
			mHomeClubCode = value
		End Set
	End Property

	Property VisitClubCode As String
		Get
			Return mVisitClubCode
		End Get
		Set(ByVal value As String)
			mVisitClubCode = value
		End Set
	End Property

	Property PlayID As Integer
		Get
			Return mPlayId
		End Get
		Set(ByVal value As Integer)
			mPlayId = value
		End Set
	End Property

	Property Sequence As Double
		Get
			Return mSequence
		End Get
		Set(ByVal value As Double)
			mSequence = value
		End Set
	End Property

	Property PlayDescription As String
		Get
			Return mPlayDescription
		End Get
		Set(ByVal value As String)
			mPlayDescription = value
		End Set
	End Property

	Property Quarter As Int16
		Get
			Return mQuarter
		End Get
		Set(ByVal value As Int16)
			mQuarter = value
		End Set
	End Property

	Property Down As Int16
		Get
			Return mDown
		End Get
		Set(ByVal value As Int16)
			mDown = value
		End Set
	End Property

	Property YardsToGo As Int16
		Get
			Return mYardsToGo
		End Get
		Set(ByVal value As Int16)
			mYardsToGo = value
		End Set
	End Property

	Property YardLine As String
		Get
			Return mYardline
		End Get
		Set(ByVal value As String)
			mYardline = value
		End Set
	End Property

	Property TimeOfDay As String
		Get
			Return mTimeOfDay
		End Get
		Set(ByVal value As String)
			mTimeOfDay = value
		End Set
	End Property

	Property PossessionTeam As String
		Get
			Return mPossessionTeam
		End Get
		Set(ByVal value As String)
			mPossessionTeam = value
		End Set
	End Property

	Property ClockTime As String
		Get
			Return mClocktime
		End Get
		Set(ByVal value As String)
			mClocktime = value
		End Set
	End Property

	Property PrePlayByPlay As String
		Get
			Return mPrePlayByPlay
		End Get
		Set(ByVal value As String)
			mPrePlayByPlay = value
		End Set
	End Property

	Enum enumPlayType
		Offense
		Defense
		Kickoff
		KickoffReturn
		Punt
		PuntReturn
		PAT
		PATRush
		FieldGoal
		FieldGoalRush
	End Enum

	Dim mPlayTypeHome As enumPlayType
	Property PlayTypeHome As enumPlayType
		Get
			Return mPlayTypeHome
		End Get
		Set(ByVal value As enumPlayType)
			mPlayTypeHome = value
		End Set
	End Property

	Dim mPlayTypeVisit As enumPlayType
	Property PlayTypeVisit As enumPlayType
		Get
			Return mPlayTypeVisit
		End Get
		Set(ByVal value As enumPlayType)
			mPlayTypeVisit = value
		End Set
	End Property
End Class
