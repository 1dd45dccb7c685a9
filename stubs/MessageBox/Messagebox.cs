// Stands in for the SYRITRA/NFL message box library (SYRITRAMessageBox.Messagebox, also named
// NFLMessageBox.Messagebox): Show with the argument lists the callers use, shown through the WinForms MessageBox.
// The nested enums carry the names the callers use, with the WinForms values.
using System;
using System.Diagnostics;
using System.Windows.Forms;

namespace SYRITRAMessageBox
{
    public class Messagebox
    {
        public enum MessageBoxButtons { OK = 0, OKCancel = 1, AbortRetryIgnore = 2, YesNoCancel = 3, YesNo = 4, RetryCancel = 5 }
        public enum MessageBoxIcon { None = 0, Hand = 16, Stop = 16, Error = 16, Question = 32, Exclamation = 48, Warning = 48, Asterisk = 64, Information = 64 }
        public enum DialogResult { None = 0, OK = 1, Cancel = 2, Abort = 3, Retry = 4, Ignore = 5, Yes = 6, No = 7 }
        public enum MsgBoxStyle { Normal, Standard, OKOnly, DefaultButton1, DefaultIsOK, Modal, ApplicationModal, AllowSysModal, Error }

        /// <summary>Set when the calling window switches to its classic colours; the boxes here use the system's look either way.</summary>
        public static bool OldUI { get; set; }

        public static DialogResult Show(string text, string caption = "", MessageBoxButtons buttons = MessageBoxButtons.OK,
                                        MessageBoxIcon icon = MessageBoxIcon.None, Exception ex = null)
        {
            if (ex != null) Trace.WriteLine(ex.ToString());
            return Show(text, caption, buttons, icon, "");
        }

        /// <summary>details, when given, is shown under the text; owner is the window the box belongs to.</summary>
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, string details,
                                        MsgBoxStyle style = MsgBoxStyle.Normal, IWin32Window owner = null)
        {
            if (!string.IsNullOrEmpty(details)) text += Environment.NewLine + Environment.NewLine + details;
            return (DialogResult)MessageBox.Show(owner, text, caption, (System.Windows.Forms.MessageBoxButtons)buttons, (System.Windows.Forms.MessageBoxIcon)icon);
        }
    }
}

namespace NFLMessageBox
{
    /// <summary>The same message box under its other name.</summary>
    public class Messagebox : SYRITRAMessageBox.Messagebox
    {
    }
}
