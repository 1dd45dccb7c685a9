using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using AxCalroMex;
using AxLorleNia;
using Xunit;

public class WrapperTests
{
    [Fact]
    public void PlayerWrapperForwardsMediaPlayAndSeekToTheObject()
    {
        string media = Path.GetTempFileName();
        using (AxCalroMexAx player = new AxCalroMexAx())
        {
            Assert.True(player.LoadMedia(media));
            Assert.True(player.SetCurrentMedia(media, 30, 330));
            player.Position = 150;
            Assert.True(player.Play(2));

            Assert.Equal(media, player.CurrentMedia);
            Assert.Equal(1u, player.NumberMedia);
            Assert.Equal(300, player.Duration);
            Assert.Equal(150 / player.FrameRate, player.PositionSeconds, 6);
            Assert.Equal(2.0, player.PlayRate);
        }
        File.Delete(media);
    }

    [Fact]
    public void EventOfThePlayerObjectReachesTheWrapperHandler()
    {
        string media = Path.GetTempFileName();
        using (AxCalroMexAx player = new AxCalroMexAx())
        {
            object sender = null;
            player.MediaAtEnd += (s, e) => sender = s;
            player.SetCurrentMedia(media, 0, 10);
            player.Position = 8;
            player.Play(4);
            Stopwatch clock = Stopwatch.StartNew();
            while (sender == null && clock.ElapsedMilliseconds < 5000) Application.DoEvents();

            Assert.Same(player, sender);
            Assert.Equal(9, player.Position);
        }
        File.Delete(media);
    }

    [Fact]
    public void HubWrapperForwardsToTheObjectFoundByProgId()
    {
        using (AxLorleNiaAx hub = new AxLorleNiaAx())
        {
            hub.RemoteEnabled = false;

            Assert.False(hub.RemoteEnabled);
            Assert.Empty(hub.ConnectedRemotes);
        }
    }
}
