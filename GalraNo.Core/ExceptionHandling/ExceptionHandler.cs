using System;
using System.Windows.Forms;
using GalraNo.Core.Logging;

namespace GalraNo.Core.ExceptionHandling
{
    /// <summary>
    /// The common handler of caught exceptions: logs the exception (when EnableLogging) as an error to the
    /// named log target, or to the default one, and shows it in a message box when ShowGUI is set.
    /// Services and web code set ShowGUI to false.
    /// </summary>
    public static class ExceptionHandler
    {
        private static bool s_ShowGUI = true;
        private static bool s_EnableLogging = true;

        public static bool ShowGUI
        {
            get { return s_ShowGUI; }
            set { s_ShowGUI = value; }
        }

        public static bool EnableLogging
        {
            get { return s_EnableLogging; }
            set { s_EnableLogging = value; }
        }

        public static void HandleException(Exception ex)
        {
            HandleException(ex, null, null);
        }

        public static void HandleException(Exception ex, string logTarget)
        {
            HandleException(ex, logTarget, null);
        }

        public static void HandleException(Exception ex, string logTarget, string message)
        {
            if (ex == null)
                return;
            string text = string.IsNullOrEmpty(message) ? ex.ToString() : message + ": " + ex;
            if (EnableLogging)
            {
                if (string.IsNullOrEmpty(logTarget))
                    Logger.Error(text);
                else
                    Logger.Error(logTarget, text);
            }
            if (ShowGUI)
                MessageBox.Show(string.IsNullOrEmpty(message) ? ex.Message : message + Environment.NewLine + ex.Message,
                    "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }
}
