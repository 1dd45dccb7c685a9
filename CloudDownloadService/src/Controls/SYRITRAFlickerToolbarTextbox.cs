/*
 * Status-strip label that blinks like the toolbar label: a Windows Forms timer flips between a
 * 5000 ms normal phase and a 500 ms inverted phase, and its Interval tells which phase is active.
 * Setting either color property applies the normal colors at once, and the timer keeps driving the
 * swap afterwards.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace CloudDownloadService.Controls
{
    public class SYRITRAFlickerToolbarTextbox : ToolStripStatusLabel
    {
        private System.ComponentModel.IContainer components;
        private Color mBackFlickerColor = Color.White;
        public Color BackFlickerColor
        {
            get { return mBackFlickerColor; }
            set
            {
                mBackFlickerColor = value;
                BackColor = mBackFlickerColor;
                ForeColor = mForeFlickerColor;
            }
        }

        /// <summary>
        /// Writing this field directly stores the color without applying it; only the
        /// ForeFlickerColor setter pushes it to the displayed colors.
        /// </summary>
        public Color mForeFlickerColor = Color.Green;
        public Color ForeFlickerColor
        {
            get { return mForeFlickerColor; }
            set
            {
                mForeFlickerColor = value;
                BackColor = mBackFlickerColor;
                ForeColor = mForeFlickerColor;
            }
        }
        /// <summary>
        /// Checked only when leaving the normal phase, so clearing it stops blinking at the next
        /// tick, which restores the normal colors.
        /// </summary>
        public bool Flicker = true;
        public Timer mTimer = new Timer();

        public SYRITRAFlickerToolbarTextbox()
        {
            InitializeComponent();
            mTimer.Interval = 5000;
            mTimer.Tick += mTimer_Tick;
            mTimer.Start();
        }

        private void mTimer_Tick(object sender, EventArgs e)
        {
            if (mTimer.Interval == 5000 && Flicker)
            {
                // Flicker On
                mTimer.Interval = 500;
                BackColor = ForeFlickerColor;
                ForeColor = BackFlickerColor;
            }
            else
            {
                // Flicker off
                mTimer.Interval = 5000;
                BackColor = BackFlickerColor;
                ForeColor = ForeFlickerColor;
            }
        }

        /// <summary>
        /// Disposes the container made by InitializeComponent; the null check covers disposal
        /// before that container exists.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }

        #endregion
    }
}
