using System;
using System.Windows.Forms;
namespace EldeTia
{
    static class Program
    {
        /// <summary>
        ///  The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            // Blocks until the main form closes; the STA thread is required by Windows Forms.
            Application.Run(new Form1());
        }
    }
}
