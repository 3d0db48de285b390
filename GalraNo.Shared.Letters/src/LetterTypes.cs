using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace GalraNo.Shared.Letters
{
    /// <summary>
    /// The letter type editor opened from the letters list: the practice's letter types in a grid,
    /// where a description or the hidden flag (DeleteIndicator "Y") is changed and saved through
    /// LetterTypeRepository.
    /// </summary>
    public class LetterTypes : Form
    {
        private readonly DataGridView dgvTypes = new DataGridView();
        private readonly Button btnSave = new Button();
        private readonly Button btnClose = new Button();
        private List<LetterType> _types = new List<LetterType>();

        public LetterTypes()
        {
            Text = "Letter Types";
            Width = 520;
            Height = 400;
            dgvTypes.Dock = DockStyle.Top;
            dgvTypes.Height = 320;
            dgvTypes.AllowUserToAddRows = false;
            dgvTypes.AutoGenerateColumns = false;
            dgvTypes.Columns.Add(new DataGridViewTextBoxColumn { DataPropertyName = "Letter_Type", HeaderText = "Type", ReadOnly = true });
            dgvTypes.Columns.Add(new DataGridViewTextBoxColumn { DataPropertyName = "Description", HeaderText = "Description", Width = 240 });
            dgvTypes.Columns.Add(new DataGridViewTextBoxColumn { DataPropertyName = "DeleteIndicator", HeaderText = "Hidden (Y/N)" });
            btnSave.Text = "Save";
            btnSave.Top = 330;
            btnSave.Left = 330;
            btnSave.Click += btnSave_Click;
            btnClose.Text = "Close";
            btnClose.Top = 330;
            btnClose.Left = 420;
            btnClose.Click += (s, e) => Close();
            Controls.Add(dgvTypes);
            Controls.Add(btnSave);
            Controls.Add(btnClose);
            Load += (s, e) => BindTypes();
        }

        private void BindTypes()
        {
            _types = new LetterTypeRepository().GetAll();
            dgvTypes.DataSource = new BindingSource { DataSource = _types };
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            dgvTypes.EndEdit();
            var repository = new LetterTypeRepository();
            foreach (LetterType type in _types)
            {
                type.ModifiedBy = Helper.MISC.User;
                if (!repository.UpdateLetterType(type))
                {
                    MessageBox.Show("The letter type " + type.Description + " could not be saved.", "Letter Types", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }
            }
            BindTypes();
        }
    }
}
