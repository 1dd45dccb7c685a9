Imports System.Data
Imports System.Data.SqlClient
Imports Xunit

''' <summary>
''' 014_CalmeTia/db's procedures through SqlClient and the SQL Server stand-in, called with the
''' parameters Form1 sends, against the sample league (game 57001: clubs AAA and BBB).
''' </summary>
Public Class CalmeTiaProcedureTests
    Const ConnectionString As String = "Data Source=127.0.0.1,14330;User ID=sa;Password=StandIn1"

    Private Shared Function Rows(procedure As String, column As String, ParamArray parameters() As Object) As List(Of String)
        Dim values As New List(Of String)
        Using connection As New SqlConnection(ConnectionString)
            connection.Open()
            Dim command As New SqlCommand(procedure, connection) With {.CommandType = CommandType.StoredProcedure}
            For i As Integer = 0 To parameters.Length - 1 Step 2
                command.Parameters.AddWithValue(CStr(parameters(i)), If(parameters(i + 1), DBNull.Value))
            Next
            Using reader = command.ExecuteReader()
                While reader.Read()
                    values.Add(Convert.ToString(reader(column)))
                End While
            End Using
        End Using
        Return values
    End Function

    ' The Search tab's defaults (InitAdvancedSearchTab) with the given club, play type, statistics and players.
    Private Shared Function Search(procedure As String, clubId As Integer, videoType As String, statId As String, ParamArray more() As Object) As List(Of String)
        Dim parameters As New List(Of Object) From {"@Season", "2012", "@SeasonType", "REG", "@Week", "0", "@Quarter", "0",
            "@PlayerId", Nothing, "@ClubId", clubId, "@VideoType", videoType, "@Down", "0", "@YardsToGo_From", 0, "@YardsToGo_To", 99,
            "@Yardline_From", -1, "@Yardline_To", 1, "@StatYards_From", -99, "@StatYards_To", 109, "@StatID", statId,
            "@NumberOfItems", 0, "@PlayDescription", ""}
        parameters.AddRange(more)
        Return Rows(procedure, "PlayId", parameters.ToArray())
    End Function

    <Fact>
    Public Sub TeamTabListsSeasonsClubsAndTheClubsGames()
        Assert.Equal({"2012"}, Rows("p_getSeason", "Season"))
        Assert.Equal({"Anchors", "Bears"}, Rows("p_getClub", "Club_Name"))
        Assert.Equal({"Harbor City"}, Rows("p_getGames", "HomeClubCityName", "@Season", "2012", "@ClubId", 2))
        Assert.Empty(Rows("p_getGames", "Gamekey", "@Season", "2011", "@ClubId", 2))
    End Sub

    <Fact>
    Public Sub SearchFindsTheClubsPlaysByPlayTypeAndStatistic()
        Assert.Equal({"51", "72", "72"}, Search("p_getPlaySearch", 2, "1", "0"))
        Assert.Equal({"93"}, Search("p_getPlaySearch", 2, "2", "0"))
        Assert.Equal({"36"}, Search("p_getPlaySearch", 0, "3", "0"))
        Assert.Equal({"72"}, Search("p_getPlaySearch", 0, "0", "15,16,17,18", "@TimeRemaining", "15:00"))
    End Sub

    <Fact>
    Public Sub PlayersInPlayAreAllAnyOrNone()
        Assert.Empty(Search("p_getPlaysByPlayer", 0, "0", "0", "@PlayerIdPP", "SMI123456,BRO123456"))
        Assert.Equal({"51", "72", "72"}, Search("p_getPlaysByPlayer", 0, "0", "0", "@PlayerIdPP", "SMI123456,BRO123456", "@doOrPPSearch", True))
        Assert.Equal({"36", "93"}, Search("p_getPlaysByPlayer", 0, "0", "0", "@PlayerIdPP", "SMI123456,BRO123456", "@doOrPPSearch", True, "@doNOTPPSearch", True))
    End Sub

    <Fact>
    Public Sub GradedPlaysKeepOnlyTheCheckedGradesAndOfficials()
        Dim criteria = Function(cc As String, ic As String, position As String) Rows("p_searchGradedPlays", "Official",
            "@Season", "2012", "@SeasonType", "0", "@Week", "0", "@PlayType", "0", "@Quarter", "0", "@Down", "0", "@ClubId", 0,
            "@OfficialPosition", position, "@Official", "0", "@FoulCode", "0", "@CC", cc, "@PC", "N", "@NC", "N", "@IC", ic, "@IJ", "N", "@IM", "N")
        Assert.Equal({"Walker, Ray", "Reed, Al"}, criteria("Y", "N", "0"))
        Assert.Equal({"Hill, Dan"}, criteria("N", "Y", "0"))
        Assert.Equal({"Reed, Al"}, criteria("Y", "Y", "BJ"))
    End Sub

    <Fact>
    Public Sub RosterAndPlayLookupAnswer()
        Assert.Equal({"BJ - Reed, Al", "R - Walker, Ray", "U - Hill, Dan"}, Rows("p_GetOfficialsForGame", "OfficialWithPosition", "@intGamekey", 57001))
        Assert.Equal({"Jones pass short right to Brown to BBB 45 for 18 yards."}, Rows("p_selectPlays", "PlayDescription", "@GameKey", 57001, "@PlayId", 72))
    End Sub
End Class
