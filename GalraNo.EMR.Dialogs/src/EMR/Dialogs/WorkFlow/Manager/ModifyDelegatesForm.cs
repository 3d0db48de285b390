using System;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.WorkFlow.Manager
{
    /// <summary>
    /// Edits the delegates of one provider or user of the administrator's lists: the delegates are listed, a selected
    /// one can be removed and a user of the practice added (with the new delegate's default rights). The edits are
    /// made on copies of the two collections; OK hands the copies back (Providers, Users), Cancel drops them.
    /// </summary>
    internal class ModifyDelegatesForm : Form
    {
        private readonly ScheduledUser m_owner;
        private readonly ListView lvwDelegates;
        private readonly ComboBox cboUsers;

        public ModifyDelegatesForm(string userId, string practiceId, string ownerId, bool isProvider, string selfRelationshipId,
            ProviderCollection providers, UserCollection users)
        {
            Providers = (ProviderCollection)providers.Clone();
            Users = (UserCollection)users.Clone();
            if (isProvider)
            {
                Provider provider;
                Providers.TryGetValue(ownerId, out provider);
                m_owner = provider;
            }
            else
            {
                User user;
                Users.TryGetValue(ownerId, out user);
                m_owner = user;
            }
            if (m_owner != null && m_owner.Delegates == null)
                m_owner.Delegates = new DelegateCollection();

            Text = "Delegates of " + (m_owner == null ? ownerId : m_owner.Name);
            StartPosition = FormStartPosition.CenterParent;
            Size = new Size(420, 400);
            MinimizeBox = false;
            ShowInTaskbar = false;
            lvwDelegates = new ListView { View = View.Details, FullRowSelect = true, HideSelection = false, Dock = DockStyle.Fill };
            lvwDelegates.Columns.Add("Delegate", 360);
            FlowLayoutPanel add = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 32 };
            cboUsers = new ComboBox { Width = 260, DropDownStyle = ComboBoxStyle.DropDownList };
            foreach (User user in Users.Values)
            {
                if (m_owner == null || user.Id != m_owner.Id)
                    cboUsers.Items.Add(user);
            }
            cboUsers.DisplayMember = "Name";
            Button btnAdd = new Button { Text = "Add" };
            btnAdd.Click += (s, e) => AddDelegate();
            add.Controls.Add(cboUsers);
            add.Controls.Add(btnAdd);
            FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
            Button btnCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            Button btnOK = new Button { Text = "OK", DialogResult = DialogResult.OK };
            Button btnRemove = new Button { Text = "Remove" };
            btnRemove.Click += (s, e) => RemoveDelegates();
            buttons.Controls.Add(btnCancel);
            buttons.Controls.Add(btnOK);
            buttons.Controls.Add(btnRemove);
            Controls.Add(lvwDelegates);
            Controls.Add(add);
            Controls.Add(buttons);
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            ShowDelegates();
        }

        /// <summary>The providers with the edits (a copy of the collection given).</summary>
        public ProviderCollection Providers { get; private set; }

        /// <summary>The users with the edits (a copy of the collection given).</summary>
        public UserCollection Users { get; private set; }

        private void ShowDelegates()
        {
            lvwDelegates.Items.Clear();
            if (m_owner == null)
                return;
            foreach (Delegate dg in m_owner.Delegates.Values)
                lvwDelegates.Items.Add(new ListViewItem(dg.Name) { Tag = dg.Key });
        }

        private void AddDelegate()
        {
            User user = cboUsers.SelectedItem as User;
            if (user == null || m_owner == null)
                return;
            Delegate dg = new Delegate(Convert.ToInt32(user.Id), user.Name, false);
            if (!m_owner.Delegates.ContainsKey(dg.Key))
                m_owner.Delegates.Add(dg.Key, dg);
            ShowDelegates();
        }

        private void RemoveDelegates()
        {
            if (m_owner == null)
                return;
            foreach (ListViewItem item in lvwDelegates.SelectedItems)
                m_owner.Delegates.Remove((string)item.Tag);
            ShowDelegates();
        }
    }
}
