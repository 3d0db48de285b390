#region Using directives

using System;
using System.Collections.Generic;
using System.Windows.Forms;

using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Security;

using GalraNo.GaldaRel.Practice;

#endregion

namespace GalraNo.GaldaRel.UI
{
    internal partial class frmNewTaskRecipients : FormBase
    {
        public frmNewTaskRecipients()
        {
            InitializeComponent();

            // The field is forced to false first so that the property setter below sees a change
            // and subscribes the selection handler exactly once.
            m_ListViewEventsEnabled = false;

            ListViewEventsEnabled = true;

            // Add the current session user to the list of "non-clickable" users...
            m_ocxSelectUsers.AddNonSelectableUser(Session.CurrentUser);
        }

        private bool m_ListViewEventsEnabled;

        public bool ListViewEventsEnabled
        {
            get { return m_ListViewEventsEnabled; }

            set
            {
                // The handler is attached or detached only when the value actually changes, so it
                // is never subscribed twice and one false always detaches it fully.
                if ((m_ListViewEventsEnabled != value) && (value == true))
                {
                    m_lvTaskRecipients.SelectedIndexChanged += new EventHandler(m_lvTaskRecipients_SelectedIndexChanged);
                }
                else if ((m_ListViewEventsEnabled != value) && (value == false))
                {
                    m_lvTaskRecipients.SelectedIndexChanged -= new EventHandler(m_lvTaskRecipients_SelectedIndexChanged);
                }

                m_ListViewEventsEnabled = value;
            }
        }

        /// <summary>
        /// Handles changes to the selection state of the task recipients
        /// list, which determine whether or not the <b>REMOVE</b> and <b>CLEAR</b>
        /// buttons are enabled.
        /// </summary>
        private void m_lvTaskRecipients_SelectedIndexChanged(object sender, EventArgs e)
        {

            try
            {
                // Both buttons follow the item count, not the selection count, so they stay
                // enabled while any recipient is listed.
                m_btnRemove.Enabled = (m_lvTaskRecipients.Items.Count > 0);
                m_btnClear.Enabled = (m_lvTaskRecipients.Items.Count > 0);
            }

            catch (System.Exception ex)
            {
                // ShowGUI is a shared setting on the handler class, so each catch sets its own
                // value before reporting.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }

        }

        /// <summary>
        /// Handles moving the specified item to the right side of the
        /// Add/Remove Recipients dialog.
        /// </summary>
        private void MoveItemRight(EmrUser item)
        {
            try
            {
                // An entry already tagged with this object is reused, so adding the same user
                // twice keeps a single row.
                ListViewItem lvItem = WinFormsUtility.LvFindItemByTag(m_lvTaskRecipients, item);

                if (lvItem == null)
                {
                    lvItem = new ListViewItem();
                    m_lvTaskRecipients.Items.Add(lvItem);
                }

                lvItem.Tag = item;

                lvItem.SubItems.Add("User");

                lvItem.Text = item.Name;
            }

            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Handles moving the specified group item to the right side of the
        /// Add/Remove Recipients dialog.
        /// </summary>
        private void MoveItemRight(EmrUserGroup group)
        {

            try
            {
                // An entry already tagged with this group is reused, so adding it again keeps a
                // single row.
                ListViewItem lvItem = WinFormsUtility.LvFindItemByTag(m_lvTaskRecipients, group);

                if (lvItem == null)
                {
                    lvItem = new ListViewItem();
                    m_lvTaskRecipients.Items.Add(lvItem);
                }

                lvItem.Tag = group;
                lvItem.SubItems.Add("Group");
                lvItem.Text = group.Name;
            }

            catch (Exception ex)
            {

                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }

        }

        /// <summary>
        /// The task recipients remove click handler.
        /// </summary>
        private void m_btnRemove_Click(object sender, EventArgs e)
        {
            try
            {
                // First remove all selected items from the list...
                int index = 0;
                // Advance the index only when nothing is removed, because RemoveAt shifts later
                // items down. For example, with A and B selected and C not: A goes at 0, B moves
                // to 0 and goes, C sits at 0, the index becomes 1 and the loop ends.
                while (index < m_lvTaskRecipients.Items.Count)
                {
                    if (m_lvTaskRecipients.Items[index].Selected)
                    {
                        m_lvTaskRecipients.Items.RemoveAt(index);
                    }
                    else
                    {
                        index++;
                    }
                }

                // If the list is empty, disable the OK button...
                if (m_lvTaskRecipients.Items.Count == 0)
                {
                    m_btnOK.Enabled = false;
                }
            }

            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// The task recipients list clear click handler.
        /// </summary>
        private void m_btnClear_Click(object sender, EventArgs e)
        {
            m_lvTaskRecipients.Items.Clear();
            // Clearing always leaves no recipients, so OK is disabled without checking the count.
            m_btnOK.Enabled = false;
        }

        /// <summary>
        /// Lists the users that are resident in the task recipients lists.
        /// </summary>
        public EmrUsersCollection SelectedUsers
        {
            get
            {
                EmrUsersCollection users = new EmrUsersCollection();

                // The collection is rebuilt from the list on every read, so callers get a new
                // snapshot each time.
                foreach (ListViewItem item in m_lvTaskRecipients.Items)
                {
                    if (item.Tag is EmrUser)
                    {
                        users.Add((EmrUser)item.Tag);
                    }
                }

                return (users);
            }
        }

        /// <summary>
        /// Lists the groups that are resident in the task recipients lists.
        /// </summary>
        public EmrUserGroupsCollection SelectedGroups
        {
            get
            {
                EmrUserGroupsCollection groups = new EmrUserGroupsCollection();

                foreach (ListViewItem item in m_lvTaskRecipients.Items)
                {
                    // Only task groups are returned here. Security groups come from
                    // SelectedSecurityGroups, and a group of any other type is returned by
                    // neither.
                    if (item.Tag is EmrUserGroup &&
                        ((EmrUserGroup)item.Tag).GroupType == EmrUserGroupTypes.TaskGroup)
                    {
                        groups.Add((EmrUserGroup)item.Tag);
                    }
                }

                return (groups);
            }
        }

        /// <summary>
        /// Lists the security groups that are resident in the task recipients lists.
        /// </summary>
        public EmrUserGroupsCollection SelectedSecurityGroups
        {
            get
            {
                EmrUserGroupsCollection sgroups = new EmrUserGroupsCollection();

                foreach (ListViewItem item in m_lvTaskRecipients.Items)
                {
                    // Only security groups are returned here, the counterpart of SelectedGroups.
                    if (item.Tag is EmrUserGroup &&
                        ((EmrUserGroup)item.Tag).GroupType == EmrUserGroupTypes.SecurityGroup)
                    {
                        sgroups.Add((EmrUserGroup)item.Tag);
                    }
                }

                return (sgroups);
            }
        }

        /// <summary>
        /// Handles the user selection button click event.
        /// </summary>
        private void m_btnAdd_Click(object sender, EventArgs e)
        {
            try
            {
                // Scan the user selection list and move any selected
                // users over to the task recipients...
                foreach (EmrUser user in (List<EmrUser>) m_ocxSelectUsers.Users)
                {
                    if (user.IsSelected)
                    {
                        MoveItemRight(user);
                    }
                }

                // Scan the user selection list and move any selected
                // security groups over to the task recipients...
                foreach (EmrUserGroup group in (List<EmrUserGroup>) m_ocxSelectUsers.SecurityGroups)
                {
                    if (group.IsSelected)
                    {
                        MoveItemRight(group);
                    }
                }

                // Scan the user selection list and move any selected
                // task groups over to the task recipients...
                foreach (EmrUserGroup group in (List<EmrUserGroup>) m_ocxSelectUsers.TaskGroups)
                {
                    if (group.IsSelected)
                    {
                        MoveItemRight(group);
                    }
                }

                // OK is enabled only once at least one recipient is listed. Remove and Clear
                // disable it again when the list empties.
                if (m_lvTaskRecipients.Items.Count > 0)
                {
                    m_btnOK.Enabled = true;
                }
            }

            catch (System.Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        private void frmNewTaskRecipients_Load(object sender, EventArgs e)
        {
            // The recipient list starts empty, so OK starts disabled.
            m_btnOK.Enabled = false;
        }

        private void frmNewTaskRecipients_Shown(object sender, EventArgs e)
        {
            // This is done in Shown rather than Load because focus can only move to a control once
            // the form is visible.
            m_ocxSelectUsers.SetSearchFocus();
        }

    }
}
