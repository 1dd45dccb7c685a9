Imports System.IO
Imports GarnoNex
Imports Xunit

Public Class ChannelsTests

    <Fact>
    Public Sub ListIsReadSavedAndUsedWhenThePathFails()
        ' A unique name under the temp folder keeps parallel or repeated runs from reading each
        ' other's channel file.
        Dim source = Path.Combine(Path.GetTempPath(), "GarnoNexChannels_" & Guid.NewGuid().ToString("N") & ".xml")
        File.WriteAllText(source, "<Channels><Channel Position=""2"" CallLetters=""KRVH"" Network=""Riverton Sports"" />" &
                                  "<Channel Position=""7"" CallLetters=""WFLD"" Network=""Field Network"" /></Channels>")

        Dim channels As New ChannelsClass(source)
        Assert.Null(channels.mEx)
        Assert.Equal({"KRVH", "WFLD"}, channels.Channels.Select(Function(c) c.CallLetters))
        ' Assigning LastChannelViewed is expected to persist it, because the second instance below
        ' reads it back after the source file is gone.
        channels.LastChannelViewed = channels.Channels(1)
        File.Delete(source)

        ' With the source deleted, loading records the failure in mEx, yet the positions and last
        ' channel still come from what the first instance saved.
        Dim offline As New ChannelsClass(source)
        Assert.NotNull(offline.mEx)
        Assert.Equal({"2", "7"}, offline.Channels.Select(Function(c) c.Position))
        Assert.Equal("Field Network", offline.LastChannelViewed.Network)
    End Sub
End Class
