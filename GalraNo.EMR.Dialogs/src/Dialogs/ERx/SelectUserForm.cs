using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Dialogs.ERx
{
    /// <summary>
    /// Finds users of the practice (its security groups' members) by last or first name; OK returns the users picked
    /// (SearchResults: ID the user id, Name "Last, First").
    /// </summary>
    public class SelectUserForm : Form
    {
        private readonly string m_practiceId;
        private readonly TextBox txtName;
        private readonly ListView lvwUsers;

        public SelectUserForm(string practiceId)
        {
            m_practiceId = practiceId;
            Text = "Select User";
            StartPosition = FormStartPosition.CenterParent;
            Size = new Size(420, 380);
            MinimizeBox = false;
            ShowInTaskbar = false;
            FlowLayoutPanel search = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 32 };
            txtName = new TextBox { Width = 240 };
            Button btnSearch = new Button { Text = "Search" };
            btnSearch.Click += (s, e) => Search();
            search.Controls.Add(txtName);
            search.Controls.Add(btnSearch);
            lvwUsers = new ListView { View = View.Details, FullRowSelect = true, HideSelection = false, Dock = DockStyle.Fill, MultiSelect = true };
            lvwUsers.Columns.Add("User", 360);
            FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
            Button btnCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            Button btnOK = new Button { Text = "OK", DialogResult = DialogResult.OK };
            btnOK.Click += (s, e) => Pick();
            buttons.Controls.Add(btnCancel);
            buttons.Controls.Add(btnOK);
            Controls.Add(lvwUsers);
            Controls.Add(search);
            Controls.Add(buttons);
            AcceptButton = btnSearch;
            CancelButton = btnCancel;
        }

        public bool MultiSelect
        {
            get { return lvwUsers.MultiSelect; }
            set { lvwUsers.MultiSelect = value; }
        }

        /// <summary>The users picked with OK; null when none was picked.</summary>
        public SearchResult[] SearchResults { get; private set; }

        private void Search()
        {
            lvwUsers.Items.Clear();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT DISTINCT u.user_id, u.last_name, u.first_name FROM user_mstr u "
                + "JOIN user_group_xref x ON x.user_id = u.user_id JOIN security_groups g ON g.group_id = x.group_id WHERE g.practice_id = @practice_id "
                + "AND (UPPER(u.last_name) LIKE @name OR UPPER(u.first_name) LIKE @name) ORDER BY u.last_name, u.first_name", client,
                new SmartParam("@practice_id", m_practiceId), new SmartParam("@name", txtName.Text.Trim().ToUpper() + "%")))
            {
                foreach (SmartRow row in table)
                {
                    string name = row["last_name"].GetString() + ", " + row["first_name"].GetString();
                    lvwUsers.Items.Add(new ListViewItem(name) { Tag = new SearchResult { ID = row["user_id"].GetString(), Name = name } });
                }
            }
        }

        private void Pick()
        {
            List<SearchResult> picked = new List<SearchResult>();
            foreach (ListViewItem item in lvwUsers.SelectedItems)
                picked.Add((SearchResult)item.Tag);
            SearchResults = picked.Count > 0 ? picked.ToArray() : null;
        }
    }
}
