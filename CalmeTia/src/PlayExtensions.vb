''' <summary>
''' Display texts for a play in the play lists.
''' </summary>
Module PlayExtensions

    ''' <summary>
    ''' Play id, quarter, clock, possession, down and distance, as in Play.PlayDisplayText.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function PlayData(play As Play) As String
        Return play.PlayDisplayText
    End Function

    ''' <summary>
    ''' Season, season type, week and the two clubs, e.g. "2023 REG 05 NE @ NYJ".
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function GameData(play As Play) As String
        Return $"{play.Season} {play.SeasonType} {play.Week} {play.VisitClubCode} @ {play.HomeclubCode}".Trim()
    End Function

    ''' <summary>
    ''' The game and play texts of a play in one column of the playlist items.
    ''' </summary>
    Public Function PlayDataForPlaylist(play As Play) As String
        Return play.GameData() & " " & play.PlayData()
    End Function

End Module
