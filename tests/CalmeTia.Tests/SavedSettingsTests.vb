Public Class SavedSettingsTests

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

    ''' <summary>
    ''' A colour picked in the telestration colour dialog has no name, so its saved Name is its ARGB
    ''' in hex; the next start draws in that colour.
    ''' </summary>
    <Fact>
    Public Sub PickedTelestrationColorIsTheColorAfterStart()
        Dim picked = Drawing.Color.FromArgb(255, 10, 20, 30)
        Dim main = MainWindowTests.StartMainWindow("telestration-color", "<TelestrationColor value=""" & picked.Name & """ />")
        Assert.Equal(picked.ToArgb(), CalmeTia.gTelestrationColor.ToArgb())
        main.Dispose()
    End Sub

End Class
