using System;
using System.Windows.Forms;
using GalraNo.Controls.Grids;
using GalraNo.EMR.Data;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Collections.Generic;
using GalraNo.EMR.Dialogs.ERx.Model;
using GalraNo.EMR.Dialogs.ERx.Presenter;
using System.Drawing;


namespace GalraNo.EMR.Dialogs.ERx.View
{
    public partial class PrescriberDelegatesForm : BaseDialogView, IPrescriberDelegatesView
    {
        // Constants section     
        private const uint WM_USER = 0x0400;
        private const uint WM_SET_SELECTED_PATIENT = 0x073B;
        private const string APP_NAME = "eRx Provider Delegates";
        private const string DELEGATE_PERM_ERX = "eRx";
        private const string DELEGATE_PERM_PRINT_FAX = "PrintFax";
        private const string DELEGATE_PERM_NONE = "None";
        // Fields section     
        private IPrescriberDelegatesModel model;
        private PrescriberDelegatesPresenter presenter;
        /// <summary>
        /// Initializes the delegates dialog and its presenter control
        /// </summary>
        public PrescriberDelegatesForm()
        {
            InitializeComponent();
            // The presenter is created before any event can reach it. Load then asks it for the
            // data.
            presenter = new PrescriberDelegatesPresenter(this);
            // set owner draw properties so we can draw icons to represent restrictions on the delegate user
            nglvUsers.OwnerDraw = true;
            // Turns off the control's default sub-item drawing so the DrawSubItem handlers below
            // decide each cell.
            nglvUsers.DrawDefaulSubItem = false;
            nglvUsers.DrawSubItem += new DrawListViewSubItemEventHandler(nglvUsers_DrawSubItem);
            nglvDelegates.OwnerDraw = true;
            nglvDelegates.DrawDefaulSubItem = false;
            nglvDelegates.DrawSubItem += new DrawListViewSubItemEventHandler(nglvDelegates_DrawSubItem);
        }

        /// <summary>
        /// Gets or sets the model object containing the delegates data
        /// </summary>
        public IPrescriberDelegatesModel Model
        {
            get
            {
                return model;
            }
            set
            {
                model = value;
                // Assigning the model rebinds all lists at once. A null model leaves the controls
                // unchanged.
                BindModelData();
            }
        }

        public bool VerifyPin()
        {
            return presenter.VerifyPin();
        }

        #region UI related event handlers
       
        /// <summary>
        /// Calls the presenter to load the initial data to display on the form
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void PrescriberDelegatesForm_Load(object sender, EventArgs e)
        {
            presenter.LoadData();
        }

        /// <summary>
        /// Handles the changed event for the user groups list box control. Calls the presenter to get the updated
        /// list of users within the selected user group
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void nglvUserGroups_SelectedIndexChanged(object sender, EventArgs e)
        {
            PopulateUserList(chkShowOnlyLinkedUsers.Checked);
        }

        /// <summary>
        /// Handles the selected index changed event for the user control to set the state of the 
        /// Add button control
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void nglvUsers_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Add is available only while at least one user is selected.
            btnAddDelegateAlways.Enabled = nglvUsers.SelectedItems.Count > 0;
        }

        /// <summary>
        /// Owner draw event for user list control that draws icons 
        /// that indicate whether the selected user account has 
        /// eRx and/or print-fax permissions
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void nglvUsers_DrawSubItem(object sender, DrawListViewSubItemEventArgs e)
        {
            // Copies the row colour so alternating backgrounds still show behind the drawn icons.
            e.SubItem.BackColor = e.Item.BackColor;
            Image img = null;
            switch (e.SubItem.Name)
            {
                case (DELEGATE_PERM_ERX):
                    img = ilsImages.Images[(int)KnownGlyphs.ErxDelegateRx];
                    break;
                case (DELEGATE_PERM_PRINT_FAX):
                    img = ilsImages.Images[(int)KnownGlyphs.ErxDelegateFax];
                    break;
                case (DELEGATE_PERM_NONE):
                    img = ilsImages.Images[(int)KnownGlyphs.ErxDelegateNot];
                    break;
                default: break;

            }
            if (img != null)
            {
                // The offset and size must match IsMouseOverSubItem, or hover and click will not
                // line up with the icon.
                e.Graphics.DrawImage(img, new Rectangle(new Point(e.Bounds.X + 8, e.Bounds.Y), new Size(16, 16)));
            }
            else
                e.DrawDefault = true;
        }

        /// <summary>
        /// Owner draw event for the delegates list control that draws eRx and
        /// Print-Fax icons for permission checks
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void nglvDelegates_DrawSubItem(object sender, DrawListViewSubItemEventArgs e)
        {
            // Copies the row colour so alternating backgrounds survive owner drawing.
            e.SubItem.BackColor = e.Item.BackColor;
            UserData userData = (UserData)e.Item.Tag;
            // Default drawing is used only for rows with no UserData or cells with no marker name.
            // A cell named "None" falls through the switch and is left blank.
            if(userData != null && !string.IsNullOrEmpty(e.SubItem.Name))
            {
                Image img = null;
                switch (e.SubItem.Name)
                {
                    case (DELEGATE_PERM_ERX):
                        img = userData.CanErx
                            ? ilsImages.Images[(int)KnownGlyphs.CheckedIcon]
                            : ilsImages.Images[(int)KnownGlyphs.UncheckedIcon];
                        break;
                    case (DELEGATE_PERM_PRINT_FAX):
                        img = userData.CanPrintFax
                            ? ilsImages.Images[(int)KnownGlyphs.CheckedIcon]
                            : ilsImages.Images[(int)KnownGlyphs.UncheckedIcon];
                        break;
                    default: break;
                }
                if (img != null)
                {
                    // The icon rectangle must stay in step with IsMouseOverSubItem, which decides
                    // where a click toggles the permission.
                    e.Graphics.DrawImage(img, new Rectangle(new Point(e.Bounds.X + 8, e.Bounds.Y), new Size(16, 16)));
                }
            }
            else
            {
                e.DrawDefault = true;
            }
        }

        /// <summary>
        /// Handles the add button click event. Copies each selected user into the delegates list,
        /// carrying over the permission markers, updates the model and removes the users from the user list
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnAddDelegateAlways_Click(object sender, EventArgs e)
        {
            // add selected user to delegates
            var items = nglvUsers.SelectedItems;
            foreach (ListViewItem item in items)
            {
                ListViewItem user = new ListViewItem(new string[]{item.SubItems[0].Text, string.Empty, string.Empty, string.Empty});
                user.Tag = item.Tag;
                user.ImageIndex = (int)KnownGlyphs.Users;
                // Carries the permission markers from user-list columns 3–5 into delegate columns
                // 1–3. A "None" marker is copied as-is, so that cell draws no icon and cannot be
                // clicked.
                user.SubItems[1].Name = item.SubItems[3].Name;
                user.SubItems[2].Name = item.SubItems[4].Name;
                user.SubItems[3].Name = item.SubItems[5].Name;
                nglvDelegates.Items.Add(user);
            }
            // The model is synced from the delegates list first. Removing the rows from the users
            // list afterwards does not affect what was added.
            UpdateModelDelegateList();
            nglvUsers.RemoveSelectedItems();
        }

        /// <summary>
        /// Handles the remove button click event. Makes sure there are selected items in the listview
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnRemoveDelegateAlways_Click(object sender, EventArgs e)
        {
            // remove selected user(s) from delegates, send back up to available users in user group...
            if (nglvDelegates.SelectedItems.Count > 0)
            {
                // The model is rebuilt from the remaining rows before the user list is refreshed.
                // The removed rows are not moved back directly; the user list is reloaded from the
                // presenter.
                nglvDelegates.RemoveSelectedItems();
                UpdateModelDelegateList();
                PopulateUserList(chkShowOnlyLinkedUsers.Checked);
                nglvUsers.Sort();
                // Clears the blanket selection made by PopulateUserList, so that a following Add
                // does not move the whole group into the delegates.
                foreach (ListViewItem item in nglvUsers.SelectedItems)
                {
                    item.Selected = false;
                }
            }
        }

        /// <summary>
        /// Handles the clear delegates button click event
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnClearDelegatesAlways_Click(object sender, EventArgs e)
        {
            nglvDelegates.Items.Clear();
            // The control is cleared directly here, so the presenter clears the stored delegates
            // instead of going through UpdateModelDelegateList.
            presenter.ClearAllDelegates();
            PopulateUserList(chkShowOnlyLinkedUsers.Checked);
            btnRemoveDelegateAlways.Enabled = false;
            btnClearDelegatesAlways.Enabled = false;
        }

        /// <summary>
        /// Handles the selected index changed event for the delegates list control
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void nglvDelegates_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Remove follows the delegate selection. Clear is handled separately by the model
            // count.
            btnRemoveDelegateAlways.Enabled = this.nglvDelegates.SelectedIndices.Count > 0;
        }

        /// <summary>
        /// Handles the Checked Changed event for the "Only show users linked to current provider" checkbox
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void chkShowOnlyLinkedUsers_CheckedChanged(object sender, EventArgs e)
        {
            PopulateUserList(chkShowOnlyLinkedUsers.Checked);
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// If the presenter tells us saving was successful, close the form.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnOk_Click(object sender, EventArgs e)
        {
            // When Save returns false, the dialog stays open with the current choices intact.
            if (presenter.Save())
            {
                Close();
            }
        }

        /// <summary>
        /// This event handler is for toggling the checked state of the permission icons next
        /// to a delegate
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void nglvDelegates_MouseClick(object sender, MouseEventArgs e)
        {
            foreach (ListViewItem item in nglvDelegates.Items)
            {
                var result =
                    item.SubItems.Cast<ListViewItem.ListViewSubItem>()
                        .Where(
                            lvsi =>
                            (!string.IsNullOrEmpty(lvsi.Name)) && lvsi.Name != DELEGATE_PERM_NONE &&
                            IsMouseOverSubItem(lvsi, e.X, e.Y)).FirstOrDefault();

                if (result != null)
                {
                        UserData user = (UserData)item.Tag;
                        // A row without UserData ends the whole click handling, not just this row.
                        if (user == null) return;
                        if (result.Name == DELEGATE_PERM_ERX)
                        {
                            user.CanErx = !user.CanErx;
                        }
                        else if (result.Name == DELEGATE_PERM_PRINT_FAX)
                        {
                            user.CanPrintFax = !user.CanPrintFax;
                        }
                        item.Tag = user;
                        UpdateModelDelegateList();
                        // Only this row is repainted, so the checked/unchecked icon swaps at once.
                        nglvDelegates.RedrawItems(item.Index, item.Index, false);
                        // A click can toggle at most one permission.
                        break;
                    
                }
            }
        }

        /// <summary>
        /// This event handler changes the cursor to a hand when hovering over one of the permission icons in the 
        /// delegates list control
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void nglvDelegates_MouseMove(object sender, MouseEventArgs e)
        {
            // Each mouse move tests every sub-item of every delegate row. Only named, non-"None"
            // cells show the hand cursor.
            var result = nglvDelegates.Items.Cast<ListViewItem>().Any(lvi => lvi.SubItems.Cast<ListViewItem.ListViewSubItem>().Any(lvsi => (!string.IsNullOrEmpty(lvsi.Name)) && lvsi.Name != DELEGATE_PERM_NONE && IsMouseOverSubItem(lvsi, e.X, e.Y)));
            Cursor.Current = result ? Cursors.Hand : Cursors.Default;
        }
        #endregion

        /// <summary>
        /// Private method to clear the model's data list and reload it from the delegates list control
        /// </summary>
        private void UpdateModelDelegateList()
        {
            // The model list is rebuilt from scratch, so it always mirrors the delegates list
            // order. Rows without a UserData tag are left out.
            model.DelegateList.Clear();
            foreach (ListViewItem item in nglvDelegates.Items)
            {
                var user = (UserData)item.Tag;
                if (user != null)
                {
                    model.DelegateList.Add(user);
                }
            }
            // Clear is enabled only while at least one delegate exists.
            btnClearDelegatesAlways.Enabled = model.DelegateList.Count > 0;
        }

        private bool IsMouseOverSubItem(ListViewItem.ListViewSubItem lvsi, int x, int y)
        {
            // The hit box is the 16x16 icon drawn at Bounds.X + 8. Both bounds are strict, so a
            // cell at X = 217 only responds for x from 226 to 240. If the draw offset or icon size
            // changes, change this too.
            return
                (x > lvsi.Bounds.X + 8) &&
                (x < lvsi.Bounds.X + 24) &&
                (y > lvsi.Bounds.Y) &&
                (y < lvsi.Bounds.Y + lvsi.Bounds.Height);
        }

        /// <summary>
        /// Method that calls the presenter to get a list of users per selected user group
        /// </summary>
        /// <param name="filterProvider">Boolean value that allows filtering on Provider users</param>
        private void PopulateUserList(bool filterProvider)
        {
            if (nglvUserGroups.SelectedItems.Count > 0)
            {
                // The Tag holds the group id set in BindModelData. Groups are single-select, so
                // only index 0 is read.
                int groupId = (int)nglvUserGroups.SelectedItems[0].Tag;
                List<UserData> users = presenter.GetUsersPerGroup(groupId, filterProvider);
                nglvUsers.Items.Clear();
                if (users != null)
                {
                    foreach (UserData user in users)
                    {
                        // Six columns are built although the list shows five. Indices 3 and 4
                        // carry the permission markers, and index 5 has no name.
                        var uLI = new ListViewItem(new string[] { user.LastName + ", " + user.FirstName, user.AssignedProvider, user.ProviderRelationship, string.Empty, string.Empty, string.Empty });
                        uLI.Tag = user;
                        uLI.ImageIndex = (int)KnownGlyphs.Users;
                        // Every rebuilt row starts selected. Callers that should not leave a full
                        // selection must clear it afterwards.
                        uLI.Selected = true;
                        // Users without a right get "None", which the users list draws as the deny
                        // glyph.
                        uLI.SubItems[3].Name = user.HasErxPermissions ? DELEGATE_PERM_ERX : DELEGATE_PERM_NONE;
                        uLI.SubItems[4].Name = user.HasPrintFaxPermissions ? DELEGATE_PERM_PRINT_FAX : DELEGATE_PERM_NONE;
                        nglvUsers.Items.Add(uLI);
                    }
                }
                // Only the text columns are resized. The icon columns keep their designer widths,
                // which the 8-pixel icon offset relies on.
                nglvUsers.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.HeaderSize);
                nglvUsers.AutoResizeColumn(1, ColumnHeaderAutoResizeStyle.HeaderSize);
                nglvUsers.AutoResizeColumn(2, ColumnHeaderAutoResizeStyle.HeaderSize);
            }
        }

        /// <summary>
        /// Method to update the user group and delegate user controls based on the model values
        /// </summary>
        private void BindModelData()
        {
            if(model != null)
            {
                // With no provider name, the designer title stays.
                if (!string.IsNullOrEmpty(model.CurrentProviderName))
                {
                    Text = string.Format("Select Prescribing Delegates for {0} ", model.CurrentProviderName);
                }
                if (model.UserGroupList != null)
                {
                    nglvUserGroups.Items.Clear();
                    foreach (SecurityGroupData group in model.UserGroupList)
                    {
                        var lvItem = new ListViewItem(new string[] { group.GroupName });
                        lvItem.Tag = group.GroupId;
                        lvItem.ImageIndex = (int)KnownGlyphs.UsersBW;
                        nglvUserGroups.Items.Add(lvItem);
                    }
                    //Select a default
                    if (nglvUserGroups.Items.Count > 0)
                    {
                        // Selecting the first group raises SelectedIndexChanged, which fills the
                        // users list with no further call.
                        nglvUserGroups.Items[0].Selected = true;
                    }
                }
                if (model.DelegateList != null)
                {
                    nglvDelegates.Items.Clear();
                    foreach (UserData delegateData in model.DelegateList)
                    {
                        var delegateUser = new ListViewItem(new string[]
                                                                {
                                                                    delegateData.LastName + ", " + delegateData.FirstName,
                                                                    string.Empty, string.Empty, string.Empty
                                                                });
                        delegateUser.Tag = delegateData;
                        delegateUser.ImageIndex = (int)KnownGlyphs.Users;
                        // The delegate's own rights decide whether the cell is named. An empty
                        // name means the cell is drawn as text and is ignored by the click and
                        // hover handlers.
                        delegateUser.SubItems[1].Name = delegateData.HasErxPermissions ? DELEGATE_PERM_ERX : string.Empty;
                        // The same rule applies to print/fax. Without a marker, the checkbox icon
                        // never appears for this delegate.
                        delegateUser.SubItems[2].Name = delegateData.HasPrintFaxPermissions ? DELEGATE_PERM_PRINT_FAX : string.Empty;
                        nglvDelegates.Items.Add(delegateUser);
                    }
                    // Clear is enabled only when the bound model already has delegates.
                    btnClearDelegatesAlways.Enabled = model.DelegateList.Count > 0;
                }
            }
        }

        [DllImport("User32.dll", CharSet = CharSet.Ansi)]
        internal static extern UInt32 SendMessage(IntPtr hWnd,
            UInt32 msg, UInt32 wParam, StringBuilder buffer);
    }
}
