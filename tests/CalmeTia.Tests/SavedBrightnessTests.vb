Public Class SavedBrightnessTests

    ''' <summary>
    ''' The brightness saved in User.config (Adjust Brightness) is the player's colour level after a
    ''' start: 10 packed in three bytes is 10*65536 + 10*256 + 10.
    ''' </summary>
    <Fact>
    Public Sub SavedBrightnessIsThePlayersColorLevelAfterStart()
        Dim main = MainWindowTests.StartMainWindow("brightness", "<BrightnessLevel value=""10"" />")
        Assert.Equal(657930, main.ucPlaySelector.CalroMex.ColorLevel)
        main.Dispose()
    End Sub

End Class
