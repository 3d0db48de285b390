using System;
using System.Windows.Forms;

namespace RosettaNetworkUpdate
{
    static class Program
    {
        /// <summary>Starts the update wizard.</summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.Run(new InstallerForm());
        }
    }
}
