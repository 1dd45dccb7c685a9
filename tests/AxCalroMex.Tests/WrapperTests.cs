/*
 * Checks that MediaAtEnd, raised while the player plays a temporary media file, reaches a handler
 * attached to the AxCalroMexAx wrapper with the wrapper itself as sender.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using AxCalroMex;
using Xunit;

public class WrapperTests
{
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
            // The loop pumps messages with DoEvents so the event can be delivered on this thread,
            // and stops once the handler has set sender or after five seconds; on timeout sender
            // stays null and Assert.Same fails.
            Stopwatch clock = Stopwatch.StartNew();
            while (sender == null && clock.ElapsedMilliseconds < 5000) Application.DoEvents();

            Assert.Same(player, sender);
            Assert.Equal(9, player.Position);
        }
        File.Delete(media);
    }
}
