using System.Drawing;
using System.Windows.Forms;

namespace CloudDownloadService.Controls
{
    /// <summary>The overlay shown over the video player while cloud video downloads: a message and a progress bar.</summary>
    public class SYRITRACloudDownloadOverlay : UserControl
    {
        private readonly Label mLabel = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter, ForeColor = Color.White };
        private readonly ProgressBar mProgress = new ProgressBar { Dock = DockStyle.Bottom };

        public SYRITRACloudDownloadOverlay()
        {
            BackColor = Color.Black;
            Controls.Add(mLabel);
            Controls.Add(mProgress);
        }

        public void SetLabelText(string text)
        {
            mLabel.Text = text;
        }

        /// <summary>Starts the bar again at value, so that a little progress shows at once.</summary>
        public void ResetProgress(int value)
        {
            mProgress.Maximum = 100;
            mProgress.Value = value;
        }

        public void setMaxProgress(int max)
        {
            mProgress.Maximum = max;
        }

        public void SetProgress(int value)
        {
            mProgress.Value = System.Math.Min(value, mProgress.Maximum);
        }

        public int GetProgress()
        {
            return mProgress.Value;
        }
    }
}
