/*
 * Starts the installer form, either with no arguments or with arguments that passed validation,
 * and otherwise shows a usage message instead of running any form. Visual styles are set before
 * any form is created.
 */
using System;
using System.Windows.Forms;

namespace MSMQInstaller
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            if (args.Length == 0)
            {
                Application.Run(new frmMSMQInstaller());
            }
            else if (ValidateCommands(args))
            {
                Application.Run(new frmMSMQInstaller(args));
            }
            else
            {
                MessageBox.Show("Valid commands are \n/Help to display this message\n/ForceInstall to force MSMQ install\n/Show to display the UI");
            }
        }

        /// <summary>
        /// Returns true only when every argument, upper-cased, is /FORCEINSTALL or /SHOW; the first
        /// other value, including /Help, stops the loop and yields false, so the usage message
        /// appears.
        /// </summary>
        private static bool ValidateCommands(string[] args)
        {
            bool retValue = true;

            foreach (string arg in args)
            {
                switch (arg.ToUpper())
                {
                    case "/FORCEINSTALL":
                    case "/SHOW":
                        break;
                    default:
                        {
                            retValue = false;
                            break;
                        }
                }
                if (!retValue)
                {
                    break;
                }
            }
            return retValue;
        }
    }
}
