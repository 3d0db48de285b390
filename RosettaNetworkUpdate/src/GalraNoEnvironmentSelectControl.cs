/*
 * A user control that lists known environments as checkboxes and lets the user add one more by
 * name, with a user name and password. The constructor loads environments from local config files
 * and the config directory under the given root, fills the list with their SourceOne names and
 * sets the Other fields' enabled state. Validation and the selection getter both build a fresh
 * list from the checked names plus the Other entry, and the setter maps a saved list back onto the
 * checkboxes.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace RosettaNetworkUpdate
{
    public partial class GalraNoEnvironmentSelectControl : UserControl
    {
        #region Data Members
        private DirectoryManager directoryManager;
        /// <summary>
        /// Holds every loaded environment; list items are its keys, so checked names are looked up
        /// here.
        /// </summary>
        private GalraNoEnvironmentList environmentList = new GalraNoEnvironmentList();
        #endregion

        #region Constructors & Destructor
        public GalraNoEnvironmentSelectControl(string ngRootPath)
        {
            // Controls must exist before the refresh calls touch them, and directoryManager must
            // be set before RefreshEnvironmentList reads its config directory.
            InitializeComponent();
            directoryManager = new DirectoryManager(ngRootPath);
            RefreshEnvironmentList();
            RefreshListItems();
            RefreshOtherControls();
        }
        #endregion

        #region UI Methods
        private void RefreshEnvironmentList()
        {
            // Local files load before the shared directory so that, under the list's duplicate
            // rule, local configs keep their entries.
            environmentList.Clear();
           environmentList.InitializeLocalList();
            environmentList.AddConfigDirectory(directoryManager.ConfigDirectory);
        }

        private void RefreshListItems()
        {
            environmentsListBox.Items.Clear();

            foreach (GalraNoEnvironment environment in environmentList.List)
            {
                environmentsListBox.Items.Add(environment.NGConfigInfo.SourceOne);
            }
        }
        
        private void RefreshOtherControls()
        {
            // Runs from the constructor and on every Other checkbox change, so the three fields
            // are usable only while Other is checked.
            otherTextBox.Enabled = otherCheckBox.Checked;
            userNameTextBox.Enabled = otherCheckBox.Checked;
            passwordTextBox.Enabled = otherCheckBox.Checked;
        }
        #endregion

        #region Validation Methods
        public bool ValidateInput()
        {
            // The Other entry counts toward the selection, so checking only Other passes this
            // test; its fields are then checked in order, and the first failure shows a message
            // and returns false.
            if (GetSelectedEnvironments().List.Count > 0)
            {
                if (otherCheckBox.Checked)
                {
                    if (otherTextBox.Text == "")
                    {
                        MessageBox.Show(
                            "\"Other\" Environment Invalid - " +
                            "Please enter a valid environment or uncheck the \"Other\" checkbox.",
                            "Invalid Selection",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error);
                        return false;
                    }
                    // Only the user name is required; an empty password still reaches the database
                    // check.
                    if (userNameTextBox.Text == "")
                    {
                        MessageBox.Show(
                            "\"Other\" Environment Invalid - " +
                            "Please enter a valid Username or uncheck the \"Other\" checkbox.",
                            "Invalid Selection",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error);
                        return false;
                    }
                    
                    // Builds the Other environment from the current text and tests that its
                    // version control file exists and that the credentials open the database.
                    PermissionManager permissionManager = new PermissionManager(GetOtherGalraNoEnvironment());

                    if (permissionManager.CheckVCFFileExists().Status != ModuleErrorStatus.NoError)
                    {
                        MessageBox.Show(
                            "\"Other\" Environment Invalid - " +
                            "Please enter a valid environment or uncheck the \"Other\" checkbox.",
                            "Invalid Selection",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error);
                        return false;
                    }
                    if (permissionManager.CheckDBAccess().Status != ModuleErrorStatus.NoError)
                    {
                        MessageBox.Show(
                            "\"Other\" Environment Invalid - " +
                            "Unable to connect to the database with the supplied credentials.",
                            "Invalid Selection",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error);
                        return false;
                    }

                    return true;
                }
                else
                {
                    return true;
                }
            }
            else
            {
                MessageBox.Show(
                    "No Environment Selected - Please Select at least one Environment.",
                    "Invalid Selection",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error);
                return false;
            }
        }
        #endregion

        #region Accessors
        public GalraNoEnvironmentList SelectedEnvironments
        {
            get
            {
                return GetSelectedEnvironments();
            }
            set
            {
                SetSelectedEnvironments(value);
            }
        }


        /// <summary>
        /// Adds the Other environment first; a checked item with the same name replaces it only
        /// when that item came from a local file.
        /// </summary>
        private GalraNoEnvironmentList GetSelectedEnvironments()
        {
            GalraNoEnvironmentList selectedEnvironments = new GalraNoEnvironmentList();

            if (otherCheckBox.Checked)
            {
                selectedEnvironments.Add(GetOtherGalraNoEnvironment());
            }
            
            foreach(string environment in environmentsListBox.CheckedItems)
            {
                // Checked items were filled from environmentList keys in RefreshListItems, so this
                // lookup returns an entry.
                selectedEnvironments.Add(environmentList[environment]);
            }

            return selectedEnvironments;
        }

        private GalraNoEnvironment GetOtherGalraNoEnvironment()
        {
            // The typed name is passed in two positions and the file name is fixed to GalraNo.vcf;
            // the result is not local, so it never overrides a loaded environment with the same
            // name.
            NGConfigInfo configInfo = new NGConfigInfo(directoryManager.NGRoot,
                otherTextBox.Text,
                @"GalraNo.vcf",
                otherTextBox.Text,
                userNameTextBox.Text,
                passwordTextBox.Text);

            return new GalraNoEnvironment(configInfo, false);
        }

        private void SetSelectedEnvironments(GalraNoEnvironmentList selectedEnvironments)
        {
            // Unchecking Other here also disables the Other fields through its change event.
            ClearSelected();

            foreach (GalraNoEnvironment environment in selectedEnvironments.List)
            {
                bool found = false;

                for (int i = 0; i < environmentsListBox.Items.Count; i++)
                {
                    string item = (string)environmentsListBox.Items[i];

                    if (environment.NGConfigInfo.SourceOne == item)
                    {
                        found = true;
                        environmentsListBox.SetItemChecked(i, true);
                        break;
                    }
                }

                // Names not found in the list go to the Other box; with several unmatched names
                // only the last remains, and the user name and password are not restored.
                if (!found)
                {
                    otherCheckBox.Checked = true;
                    otherTextBox.Text = environment.NGConfigInfo.SourceOne;
                }
            }
        }

        private void ClearSelected()
        {
            for (int i = 0; i < environmentsListBox.Items.Count; i++)
            {
                environmentsListBox.SetItemChecked(i, false);
            }

            otherCheckBox.Checked = false;
        }
        #endregion

        #region Event Handlers
        private void otherCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            RefreshOtherControls();
        }
        #endregion
    }
}
