/*
 * Label that blinks by swapping its colors on a timer started in the constructor, using the
 * timer's Interval as the phase flag.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace CloudDownloadService.Controls
{
    public class SYRITRAFlickerToolbarLabel : Label
    {
        public Color BackFlickerColor { get; set; } = Color.White;
        public Color ForeFlickerColor { get; set; } = Color.Green;
        public bool Flicker { get; set; } = true;
        private Timer flickerTimer = new Timer();

        /// <summary>
        /// Colors stay at the control defaults until the first tick, five seconds in.
        /// </summary>
        public SYRITRAFlickerToolbarLabel()
        {
            flickerTimer.Interval = 5000;
            flickerTimer.Tick += new EventHandler(flickerTimer_Tick);
            flickerTimer.Start();
        }

        private void flickerTimer_Tick(object sender, EventArgs e)
        {
            // Cycle: 5000 ms in normal colors, then 500 ms inverted; with Flicker false every tick
            // restores the normal colors and keeps the 5000 ms wait.
            if (flickerTimer.Interval == 5000 && Flicker)
            {
                // Flicker On
                flickerTimer.Interval = 500;
                BackColor = ForeFlickerColor;
                ForeColor = BackFlickerColor;
            }
            else
            {
                // Flicker off
                flickerTimer.Interval = 5000;
                BackColor = BackFlickerColor;
                ForeColor = ForeFlickerColor;
            }
        }
    }
}
