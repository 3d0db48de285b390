using System;
using System.Windows.Forms;

namespace GalraNo.Interfaces.MigrationProgram
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.Run(new MainForm());
        }
    }
}
