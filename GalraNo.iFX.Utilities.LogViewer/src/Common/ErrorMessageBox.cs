using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace GalraNo.iFX.Utilities.LogViewer.Common
{
    /// <summary>
    /// The error dialog of ErrorHandler: the message under the application title, a Details button
    /// that shows the exception chain where details are allowed, and a View Log button where the log
    /// file exists.
    /// </summary>
    public class ErrorMessageBox : Form
    {
        private readonly TextBox _detailsTextBox;

        protected ErrorMessageBox(string message, string title, string applicationTitle, bool allowDetails, string[] details, string logFile)
        {
            this.Text = title;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.ClientSize = new Size(430, 180);

            var appLabel = new Label { Text = applicationTitle, Font = new Font(this.Font, FontStyle.Bold), Bounds = new Rectangle(10, 10, 410, 20) };
            var messageLabel = new Label { Text = message, Bounds = new Rectangle(10, 36, 410, 90) };
            var okButton = new Button { Text = "OK", DialogResult = DialogResult.OK, Bounds = new Rectangle(345, 145, 75, 25) };
            var detailsButton = new Button { Text = "Details >>", Bounds = new Rectangle(10, 145, 90, 25), Visible = allowDetails && details != null };
            var logButton = new Button { Text = "View Log", Bounds = new Rectangle(110, 145, 90, 25), Visible = !string.IsNullOrEmpty(logFile) && File.Exists(logFile) };
            _detailsTextBox = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false, Bounds = new Rectangle(10, 180, 410, 150), Visible = false };
            if (details != null)
                _detailsTextBox.Lines = details;

            detailsButton.Click += (s, e) =>
            {
                _detailsTextBox.Visible = !_detailsTextBox.Visible;
                this.ClientSize = new Size(430, _detailsTextBox.Visible ? 340 : 180);
            };
            logButton.Click += (s, e) => System.Diagnostics.Process.Start(logFile);

            this.Controls.AddRange(new Control[] { appLabel, messageLabel, okButton, detailsButton, logButton, _detailsTextBox });
            this.AcceptButton = okButton;
        }

        public static DialogResult Show(string message, string title, string applicationTitle, bool allowDetails, string[] details, string logFile)
        {
            using (var box = new ErrorMessageBox(message, title, applicationTitle, allowDetails, details, logFile))
                return box.ShowDialog();
        }
    }
}
