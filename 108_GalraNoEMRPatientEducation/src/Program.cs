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
			// The browser opens only for a user licensed for Patient Education.
			if (!PatientEducationBroswerBO.Instance.UserHasLicense())
				return;
			// An empty string is passed as the form's starting argument.
			Application.Run(new BrowserForm(""));
		}
	}
}
