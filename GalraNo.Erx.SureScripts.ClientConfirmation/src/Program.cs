#region using

using System;
using System.Windows.Forms;

#endregion using

namespace GalraNo.Erx.SureScripts.ClientConfirmation
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main()
        {
            // This must run before any window is created, or the controls will not use visual
            // styles.
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new frmMain());
        }
    }
}
