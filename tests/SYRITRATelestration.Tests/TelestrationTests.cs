/*
 * Draws a line with mouse events given in view coordinates, then checks pixel alpha in
 * CurrentImage before and after Clear.
 */
using System.Drawing;
using Xunit;

namespace SYRITRA.Telestration.Tests
{
    public class TelestrationTests
    {
        [Fact]
        public void LineDrawnWithTheMouseShowsInCurrentImageAndClearEmptiesIt()
        {
            var telestration = new Telestration { Color = Color.Red };

            // A 640x360 view: points are scaled to the 1280x720 image.
            telestration.MouseButtonDown(1, 50, 50, 640, 360);
            telestration.MouseMove(1, 150, 50, 640, 360);
            telestration.MouseButtonUp(1, 150, 50, 640, 360);

            // At the 2x scale, (50,50)–(150,50) becomes (100,100)–(300,100), so (200,100) lies on
            // the line and (200,300) lies off it.
            Assert.Equal(255, telestration.CurrentImage.GetPixel(200, 100).A);
            Assert.Equal(0, telestration.CurrentImage.GetPixel(200, 300).A);

            telestration.Clear();
            Assert.Equal(0, telestration.CurrentImage.GetPixel(200, 100).A);
        }
    }
}
