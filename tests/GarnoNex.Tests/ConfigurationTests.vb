Imports System.IO
Imports GarnoNex
Imports Xunit

Public Class ConfigurationTests

    <Fact>
    Public Sub DefaultsFillAMissingFileAndSavedValuesAreReadBack()
        ' The file sits in the parent of UserAppDataPath; deleting it first forces the constructor
        ' to fill every value from its defaults.
        Dim xmlPath = String.Format("{0}\Configuration.xml", Directory.GetParent(Application.UserAppDataPath).ToString())
        File.Delete(xmlPath)

        Dim configuration As New ConfigurationClass
        Assert.Equal("IPTV", configuration.InputSource)
        Assert.Equal(5, configuration.PlayByPlayBuffer)
        Assert.Equal(New Size(1101, 653), configuration.WindowBounds.Size)
        Assert.True(configuration.AudioEnabled)

        configuration.InputSource = "TVTuner"
        configuration.PlayByPlayBuffer = 9
        ' An empty value is not stored: the old one stays.
        configuration.LastChannelViewed = "7"
        configuration.LastChannelViewed = ""

        ' No save call is made, so these assertions rely on each property assignment being written
        ' to the file as soon as it is set.
        Dim reloaded As New ConfigurationClass
        Assert.Equal("TVTuner", reloaded.InputSource)
        Assert.Equal(9, reloaded.PlayByPlayBuffer)
        Assert.Equal("7", reloaded.LastChannelViewed)
        ' Removing the file again lets later runs start from the defaults too.
        File.Delete(xmlPath)
    End Sub
End Class
