using System;
using System.Text;
using System.Windows.Forms;
using GalraNo.Core.Logging;

namespace GalraNo.WebService.SNOMED.Client.Common
{
    /// <summary>Reports a failure: logged with its inner exceptions, then shown to the user.</summary>
    public class ErrorHandler
    {
        public void HandleException(Exception ex, string message)
        {
            var text = new StringBuilder(message);
            try
            {
                Logger.Error(message);
                for (Exception e = ex; e != null; e = e.InnerException)
                {
                    Logger.Error(e.Message);
                    Logger.Error(e.StackTrace);
                    text.Append(Environment.NewLine).Append(e.Message);
                }
            }
            catch (Exception)
            {
                // reporting never throws
            }
            MessageBox.Show(text.ToString(), GlobalSettings.DTSBrowserTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }
}
