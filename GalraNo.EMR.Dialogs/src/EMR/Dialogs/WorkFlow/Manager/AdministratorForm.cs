/*
 * Shows the providers and users of one practice in two lists, each row giving a name and an office
 * status, and opens ModifyDelegatesForm for the chosen row. The constructor looks up the 'Self'
 * relationship id once. Load then passes that id to both collection loaders, and the modify dialog
 * receives it too. Load fills both collections, turns each entry into a row, and selects the first
 * row of each list. On OK from the dialog, the form takes the dialog's collections, rebuilds both
 * lists and reselects the edited row.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.Controls.Grids;

namespace GalraNo.EMR.Dialogs.WorkFlow.Manager
{
    public partial class AdministratorForm : Form
    {
        /// <summary>
        /// Indexes into ilsImages, the image list both lists share.
        /// </summary>
        private const int ProviderImage = 0;
        private const int UserImage = 1;

        private string userId;
        private string practiceId;
        private ProviderCollection providers;
        private UserCollection users;
        /// <summary>
        /// Null if the lookup failed; the error has already been shown by then, and the form goes
        /// on with null.
        /// </summary>
        private string selfRelationshipId;
        private bool isProviderLicenseUnlimited;

        public AdministratorForm(string userId, string practiceId, bool isProviderLicenseUnlimited)
        {
            InitializeComponent();
            this.userId = userId;
            this.practiceId = practiceId;
            this.isProviderLicenseUnlimited = isProviderLicenseUnlimited;
            // Runs before the form is shown, so a lookup error appears as a message box ahead of
            // the dialog.
            this.selfRelationshipId = LoadSelfRelationshipId();
        }

        private void AdministratorForm_Load(object sender, EventArgs e)
        {
            // Enter opens the modify dialog for the selected row, and Escape closes the form.
            this.AcceptButton = this.btnModify;
            this.CancelButton = this.btnClose;

            this.providers = new ProviderCollection();
            this.providers.LoadProviders(this.practiceId, this.selfRelationshipId, isProviderLicenseUnlimited);
            
            this.users = new UserCollection();
            this.users.LoadUsers(this.practiceId, this.selfRelationshipId);

            AddProviders();
            AddUsers();

            // With an empty list the index check fails, so nothing is selected and Modify is
            // disabled if that list is the visible one.
            SelectProvider(0);
            SelectUser(0);
        }

        /// <summary>
        /// Selects and scrolls to the row at index; an out-of-range index such as -1 selects
        /// nothing. Modify follows this list only while it is visible, meaning its tab page is the
        /// selected one, so the hidden list cannot change the button for the shown one.
        /// </summary>
        private void SelectProvider(int index)
        {
            var select = index >= 0 && index < this.lvwProviders.Items.Count;
            if (select)
            {
                this.lvwProviders.Items[index].Selected = true;
                this.lvwProviders.Select();
                this.lvwProviders.EnsureVisible(index);
            }

            if (this.lvwProviders.Visible)
            {
                this.btnModify.Enabled = select;
            }
        }

        private void SelectUser(int index)
        {
            var select = index >= 0 && index < this.lvwUsers.Items.Count;
            if (select)
            {
                this.lvwUsers.Items[index].Selected = true;
                this.lvwUsers.Select();
                this.lvwUsers.EnsureVisible(index);            
            }
            if (this.lvwUsers.Visible)
            {
                this.btnModify.Enabled = select;
            }
        }

        private void AdministratorForm_FormClosing(object sender, FormClosingEventArgs e)
        {
        }

        /// <summary>
        /// Acts on whichever list sits on the selected tab.
        /// </summary>
        private void btnModify_Click(object sender, EventArgs e)
        {
            if (this.lvwProviders.Visible)
            {
                ModifyDelegates(true);
            }
            else if (this.lvwUsers.Visible)
            {
                ModifyDelegates(false);
            }
        }

        private void lvwProviders_DoubleClick(object sender, EventArgs e)
        {
            ModifyDelegates(true);
        }

        /// <summary>
        /// Clearing the selection disables Modify until a row is picked again.
        /// </summary>
        private void lvwProviders_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.btnModify.Enabled = this.lvwProviders.SelectedIndices.Count > 0;
        }

        private void lvwUsers_DoubleClick(object sender, EventArgs e)
        {
            ModifyDelegates(false);
        }

        private void lvwUsers_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.btnModify.Enabled = this.lvwUsers.SelectedIndices.Count > 0;
        }

        private void btnClose_Click(object sender, EventArgs e)
        {

            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        /// <summary>
        /// Clears the old rows and adds the new ones from this.providers in a single AddRange call.
        /// </summary>
        private void AddProviders()
        {
            this.lvwProviders.Items.Clear();
            var items = new List<ListViewItem>();
            foreach (var pair in this.providers)
            {
                var item = GetUserListViewItem(pair.Value, ProviderImage);
                items.Add(item);
            }

            this.lvwProviders.Items.AddRange(items.ToArray());
        }

        private void AddUsers()
        {
            this.lvwUsers.Items.Clear();
            var items = new List<ListViewItem>();
            foreach (var pair in this.users)
            {
                var item = GetUserListViewItem(pair.Value, UserImage);
                items.Add(item); 
            }

            this.lvwUsers.Items.AddRange(items.ToArray());
        }

        /// <summary>
        /// The row's Name is the person's Id, which ModifyDelegates later hands to the dialog. Out
        /// of office takes precedence over scheduled. In those two cases UseItemStyleForSubItems is
        /// turned off so that the red or blue sub-item colour is drawn instead of the row's style.
        /// </summary>
        private ListViewItem GetUserListViewItem(ScheduledUser user, int imageIndex)
        {
            var item = new ListViewItem(user.Name, imageIndex);
            item.Name = user.Id;
            if (user.IsOutOfOffice)
            {
                item.UseItemStyleForSubItems = false;
                var sub = item.SubItems.Add("Out of the Office");
                sub.ForeColor = Color.Red;
            }
            else if (user.IsScheduled)
            {
                item.UseItemStyleForSubItems = false;
                var sub = item.SubItems.Add("Scheduled");
                sub.ForeColor = Color.Blue;
            }
            else
            {
                item.SubItems.Add("In the Office");
            }
            return item;
        }

        /// <summary>
        /// Returns at once if the chosen list has no selection. Only that list's index is set; the
        /// other stays -1. Example: editing provider row 3 reselects provider row 3 after the
        /// rebuild, while SelectUser(-1) selects nothing and, with the users tab hidden, leaves
        /// Modify alone.
        /// </summary>
        private void ModifyDelegates(bool isProvider)
        {
            var index = -1;
            var providerIndex = -1;
            var userIndex = -1;
            ListViewItem item = null;
            if (isProvider)
            {
                if (this.lvwProviders.SelectedItems.Count == 0)
                {
                    return;
                }
                item = this.lvwProviders.SelectedItems[0];
                index = item.Index;
                providerIndex = index;
            }
            else
            {
                if (this.lvwUsers.SelectedItems.Count == 0)
                {
                    return;
                }
                item = this.lvwUsers.SelectedItems[0];
                index = item.Index;
                userIndex = index;
            }

            // On OK, the dialog's Providers and Users replace the current collections; any other
            // result leaves the lists untouched, and the using block disposes the dialog in both
            // cases.
            using (var dialog = new ModifyDelegatesForm(this.userId, this.practiceId, item.Name, isProvider, this.selfRelationshipId, this.providers, this.users))
            {
                if (dialog.ShowDialog() == DialogResult.OK)
                {
                    this.providers = dialog.Providers;
                    this.users = dialog.Users;
                    AddProviders();
                    AddUsers();
                    SelectProvider(providerIndex);
                    SelectUser(userIndex);
                }
            }
        }

        public static void DisplayError(string errorMsg)
        {
            var caption = "WorkFlow Manager";
            MessageBox.Show(errorMsg, caption, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        /// <summary>
        /// Reads relationship_id from the first row whose relationship_desc is 'Self'. It does not
        /// throw: a query failure or a missing row shows an error box and returns null. The
        /// database client is disposed in finally either way.
        /// </summary>
        public static string LoadSelfRelationshipId()
        {
            var selfRelationshipId = (string) null;
            DatabaseClient db = null;
            try
            {
                var query = "SELECT relationship_id FROM user_provider_relationship WHERE relationship_desc = 'Self'";
                db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);
                using (var reader = new SmartDataReader(query, db))
                {
                    if (reader.Read())
                    {
                        selfRelationshipId = reader[0].GetGuid();
                    }
                }

                // A missing row leaves the id null; throwing here routes that case into the same
                // error message as a query failure.
                if (selfRelationshipId == null)
                {
                    throw new Exception("Possible missing entry in the user_provider_relationship table.");
                }
            }
            catch (Exception e)
            {
                AdministratorForm.DisplayError("Error while loading the self relationship between providers and users:\n" + e.Message);
            }
            finally
            {
                if (db != null)
                {
                    db.Dispose();
                }
            }

            return selfRelationshipId;
        }
    }
}
