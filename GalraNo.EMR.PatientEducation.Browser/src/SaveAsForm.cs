using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data;

namespace GalraNo.EMR.PatientEducation
{
    /// <summary>
    /// Saves the chosen handout in the encounter under a description that the user gives (the file's name to start
    /// with). OK saves it and sets DocumentId and DocumentDesc; Cancel saves nothing.
    /// </summary>
    public class SaveAsForm : Form
    {
        private readonly string _encounterID;
        private readonly string _handoutID;
        private readonly string _fileName;
        private readonly TextBox _descriptionTextBox;

        public SaveAsForm(string encounterID, string documentDesc, string handoutID, string fileName)
        {
            _encounterID = encounterID;
            _handoutID = handoutID;
            _fileName = fileName;

            this.Text = "Save Patient Education Document";
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MinimizeBox = false;
            this.MaximizeBox = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ClientSize = new Size(380, 90);
            this.Font = new Font("Tahoma", 8.25F);

            Label label = new Label { Text = "Description:", AutoSize = true, Location = new Point(10, 14) };
            _descriptionTextBox = new TextBox { Bounds = new Rectangle(90, 10, 280, 21), MaxLength = 255 };
            _descriptionTextBox.Text = string.IsNullOrEmpty(documentDesc) ? System.IO.Path.GetFileNameWithoutExtension(fileName) : documentDesc;
            Button okButton = new Button { Text = "OK", Bounds = new Rectangle(214, 52, 75, 24) };
            Button cancelButton = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Bounds = new Rectangle(295, 52, 75, 24) };
            okButton.Click += new EventHandler(OnOkButton);
            this.Controls.AddRange(new Control[] { label, _descriptionTextBox, okButton, cancelButton });
            this.AcceptButton = okButton;
            this.CancelButton = cancelButton;
        }

        /// <summary>The id of the saved copy; null until saved.</summary>
        public string DocumentId { get; private set; }

        /// <summary>The description it was saved under.</summary>
        public string DocumentDesc { get; private set; }

        private void OnOkButton(object sender, EventArgs e)
        {
            string description = _descriptionTextBox.Text.Trim();
            if (description.Length == 0)
            {
                MessageBox.Show(this, "Enter a description.", "Patient Education", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return;
            }
            try
            {
                string path = _fileName;
                if (path.StartsWith("file:", StringComparison.OrdinalIgnoreCase))
                    path = new Uri(path).LocalPath;
                int userId;
                int.TryParse(CurrentEnv.user_id, out userId);
                Guid id = new PatientEducationDataDbHelper().AddDocument(_encounterID, description, _handoutID, path, userId);
                DocumentId = id.ToString();
                DocumentDesc = description;
                PatientEducationBroswerBO.AuditSave(description);
                this.DialogResult = DialogResult.OK;
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, "Unable to save the document.\n" + ex.Message, "Patient Education", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }
    }
}
