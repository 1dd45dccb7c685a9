''' <summary>
''' Event arguments carrying a selected game with its file, league and full-download flag; the
''' four-argument constructor sets each property, taking game before league, while the empty
''' constructor leaves defaults.
''' </summary>
Friend Class GameSelectedEventArgs
    Inherits EventArgs
    Property GameFile As String
    Property GameLeague As String
    Property Game As Models.Game
    Property DownloadFullGame As Boolean
    Sub New()

    End Sub
    Sub New(gameFile As String, game As Models.Game, gameLeague As String, downloadFull As Boolean)
        Me.GameFile = gameFile
        Me.Game = game
        Me.GameLeague = gameLeague
        Me.DownloadFullGame = downloadFull
    End Sub
End Class
