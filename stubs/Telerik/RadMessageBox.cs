// Stands in for Telerik UI for WinForms: RadMessageBox over the WinForms MessageBox; it returns the button pressed.
using System.Windows.Forms;

namespace Telerik.WinControls
{
    public enum RadMessageIcon { None, Info, Question, Exclamation, Error }

    public static class RadMessageBox
    {
        /// <summary>
        /// The theme name is ignored in this stub, unlike Telerik, where it sets the theme that
        /// later message boxes are drawn with.
        /// </summary>
        public static void SetThemeName(string themeName) { }

        public static DialogResult Show(string text) { return Show(null, text, "", MessageBoxButtons.OK, RadMessageIcon.None, MessageBoxDefaultButton.Button1); }
        public static DialogResult Show(string text, string caption) { return Show(null, text, caption, MessageBoxButtons.OK, RadMessageIcon.None, MessageBoxDefaultButton.Button1); }
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons) { return Show(null, text, caption, buttons, RadMessageIcon.None, MessageBoxDefaultButton.Button1); }
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, RadMessageIcon icon) { return Show(null, text, caption, buttons, icon, MessageBoxDefaultButton.Button1); }
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, RadMessageIcon icon, MessageBoxDefaultButton defaultButton) { return Show(null, text, caption, buttons, icon, defaultButton); }
        public static DialogResult Show(IWin32Window parent, string text) { return Show(parent, text, "", MessageBoxButtons.OK, RadMessageIcon.None, MessageBoxDefaultButton.Button1); }
        public static DialogResult Show(IWin32Window parent, string text, string caption) { return Show(parent, text, caption, MessageBoxButtons.OK, RadMessageIcon.None, MessageBoxDefaultButton.Button1); }
        public static DialogResult Show(IWin32Window parent, string text, string caption, MessageBoxButtons buttons) { return Show(parent, text, caption, buttons, RadMessageIcon.None, MessageBoxDefaultButton.Button1); }
        public static DialogResult Show(IWin32Window parent, string text, string caption, MessageBoxButtons buttons, RadMessageIcon icon) { return Show(parent, text, caption, buttons, icon, MessageBoxDefaultButton.Button1); }

        public static DialogResult Show(IWin32Window parent, string text, string caption, MessageBoxButtons buttons, RadMessageIcon icon, MessageBoxDefaultButton defaultButton, RightToLeft rightToLeft)
        {
            // The rightToLeft argument is dropped here, unlike Telerik, where it sets the box's
            // reading order; the box always opens as a plain WinForms MessageBox.
            return Show(parent, text, caption, buttons, icon, defaultButton);
        }

        public static DialogResult Show(IWin32Window parent, string text, string caption, MessageBoxButtons buttons, RadMessageIcon icon, MessageBoxDefaultButton defaultButton)
        {
            MessageBoxIcon boxIcon;
            switch (icon)
            {
                case RadMessageIcon.Info: boxIcon = MessageBoxIcon.Information; break;
                case RadMessageIcon.Question: boxIcon = MessageBoxIcon.Question; break;
                case RadMessageIcon.Exclamation: boxIcon = MessageBoxIcon.Exclamation; break;
                case RadMessageIcon.Error: boxIcon = MessageBoxIcon.Error; break;
                default: boxIcon = MessageBoxIcon.None; break;
            }
            return parent == null
                ? MessageBox.Show(text, caption, buttons, boxIcon, defaultButton)
                : MessageBox.Show(parent, text, caption, buttons, boxIcon, defaultButton);
        }
    }
}
