using System;
using System.Windows.Forms;

namespace GalraNo.Interfaces.LabResultsEntry
{
	/// <summary>Shows the user what failed: the screen's message and the exception's own.</summary>
	internal static class ExceptionViewer
	{
		/// <param name="showDetails">Also show where it failed (the stack trace).</param>
		public static void ShowException(string message, Exception exception, bool showDetails)
		{
			string text = message;
			for (Exception e = exception; e != null; e = e.InnerException)
				text += Environment.NewLine + Environment.NewLine + e.Message;
			if (showDetails && exception != null)
				text += Environment.NewLine + Environment.NewLine + exception.StackTrace;
			MessageBox.Show(text, Globals.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
		}
	}
}
