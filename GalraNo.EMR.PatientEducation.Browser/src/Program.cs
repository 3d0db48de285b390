using System;
using System.Windows.Forms;

namespace GalraNo.EMR.PatientEducation
{
	static class Program
	{
		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main()
		{
			Application.EnableVisualStyles();
			Application.SetCompatibleTextRenderingDefault(false);
			// An empty string is passed as the form's starting argument.
			Application.Run(new BrowserForm(""));
		}
	}
}
