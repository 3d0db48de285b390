/*
 * Lets a user add or update one HIE consent for a person by choosing an external system, a policy
 * and a permission, then filling in document and do-not-ask-again details. The form passes itself
 * as the view to a presenter built in the constructor. Its view properties bind lists to the combo
 * boxes and hold the current consent and system. On Load it asks the presenter for
 * consent-supported systems and, in Add mode, for that system's policies. Choosing a policy fills
 * the permission list and check boxes. OK validates, writes the input into the chosen policy
 * object and hands it to the presenter's add or update call.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using Infragistics.Shared;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinGrid;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.DataContracts;
using GalraNo.Shared.Consent.BusinessObjects;
using GalraNo.Shared.Consent.Contracts;
using GalraNo.Shared.Consent.Presenters;

namespace GalraNo.Shared.Consent.Forms
{
    public partial class HieConsentConfiguration : Form, IHieConsentConfigurationView
    {
        #region Fields

        /// <summary>
        /// Decides on Load whether policies are loaded or only ConsentSelected is shown locked, and
        /// on OK whether the presenter adds or updates.
        /// </summary>
        private readonly HieConsentConfigurationMode configurationMode;
        private readonly IHieConsentConfigurationPresenter presenter;
        private readonly string externalSystemId;

        #endregion

        #region Constructors

        public HieConsentConfiguration(HieConsentConfigurationMode configurationMode, string enterpriseId, string practiceId, string externalSystemId, Guid personId)
        {
            this.configurationMode = configurationMode;
            this.externalSystemId = externalSystemId;
            InitializeComponent();
            // Load in Add mode reads ExternalSystemId from this, so it must be set once
            // LoadConsentSupportedRhios returns true.
            ConsentSupportedRhioSelected = null;          
            presenter = new HieConsentConfigurationPresenter(this, enterpriseId, practiceId, personId);
        }

        #endregion

        #region IHieConsentConfigurationView

        private List<HieConsentPermissionDto> AvailablePermissions
        {
            set
            {
                // Clearing first makes the combo rebind even when the same list instance is passed
                // again.
                cboPermissions.DataSource = null;
                cboPermissions.DataSource = value;
                cboPermissions.DisplayMember = "DisplayName";
                if (ConsentSelected != null && ConsentSelected.Permissions != null)
                {
                    // Selection is by item instance, so it matches when the bound list holds the
                    // same objects as ConsentSelected.Permissions, as when the bound policy is
                    // ConsentSelected itself.
                    cboPermissions.SelectedItem = ConsentSelected.Permissions.FirstOrDefault(p => p.Permission == ConsentSelected.Permission);
                }
            }
        }

        public List<RhioInfoDto> ConsentSupportedRhios
        {
            set
            {
                cboExternalSystems.DataSource = null;
                cboExternalSystems.DataSource = value;
                cboExternalSystems.DisplayMember = "Name";
                cboExternalSystems.ValueMember = "ExternalSystemId";
                // Restores the current system after rebinding; this only works if that exact
                // object is in the new list.
                if (ConsentSupportedRhioSelected != null)
                {
                    cboExternalSystems.SelectedItem = ConsentSupportedRhioSelected;
                }
            }
        }

        public List<HieConsentDto> AvailablePolicies
        {
            set
            {
                cboPolicies.DataSource = null;
                cboPolicies.DataSource = value;
                cboPolicies.DisplayMember = "Policy";
                if (ConsentSelected != null)
                {
                    // Binding a non-empty list selects its first item and raises
                    // SelectedIndexChanged, which loads that policy's permissions and flags; in
                    // Update mode the single bound item is ConsentSelected.
                    cboPolicies.SelectedItem = ConsentSelected;
                }
            }
        }

        public HieConsentDto ConsentSelected { get; set; }

        public RhioInfoDto ConsentSupportedRhioSelected { get; set; }

        #endregion

        #region Event Handlers

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            string confirmationMessage;

            var selectedPolicy = (HieConsentDto) cboPolicies.SelectedItem;
            // The "-- Select --" entry is a placeholder and counts as no choice.
            if (selectedPolicy == null || selectedPolicy.Policy == "-- Select --")
            {
                confirmationMessage = "Please select permission";
                MessageBox.Show(confirmationMessage, "Consent Configuration", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            var selectedPermission = (HieConsentPermissionDto)cboPermissions.SelectedItem;
            if (selectedPermission == null || selectedPermission.DisplayName == "-- Select --")
            {
                confirmationMessage = "Please select permission";
                MessageBox.Show(confirmationMessage, "Consent Configuration", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            // Only empty text fails here; a location of only spaces passes.
            if (chkHasDocument.Checked && string.IsNullOrEmpty(txtDocumentLocation.Text))
            {
                confirmationMessage = "Please specify the location of the document";
                MessageBox.Show(confirmationMessage, "Consent Configuration", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            if (chkDoNotAskAgain.Checked && string.IsNullOrEmpty(txtDoNotAskAgainReason.Text))
            {
                confirmationMessage = "Please specify a 'Do Not Ask Again Reason'";
                MessageBox.Show(confirmationMessage, "Consent Configuration", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            // Changes the bound object in place; in Update mode this is ConsentSelected itself.
            // Unchecking a box clears its text, so an unchecked flag is saved with empty text.
            selectedPolicy.Permission = selectedPermission.Permission;
            selectedPolicy.DoNotAskAgain = chkDoNotAskAgain.Checked ? "Y" : "N";
            selectedPolicy.DoNotAskAgainReason = txtDoNotAskAgainReason.Text;
            selectedPolicy.HasDocument = chkHasDocument.Checked ? "Y" : "N";
            selectedPolicy.DocumentLocation = txtDocumentLocation.Text;

            // Any other mode value calls neither method, but the dialog still closes with OK.
            switch (configurationMode)
            {
                case HieConsentConfigurationMode.Add:
                    presenter.AddPatientConsent(selectedPolicy);
                    break;
                case HieConsentConfigurationMode.Update:
                    presenter.UpdatePatientConsent(selectedPolicy);
                    break;
            }

            // Set before closing so the caller of ShowDialog receives OK.
            DialogResult = DialogResult.OK;
            btnCancel_Click(sender, e);
        }

        private void HieConsentConfigure_Paint(object sender, PaintEventArgs e)
        {
            // Paints a light-blue-to-white gradient over the whole form on each paint; the group
            // box's transparent background lets it show through.
            var brush = new LinearGradientBrush(new Point(0, 1), new Point(Width, 0), Color.FromArgb(218, 232, 252), Color.White);
            e.Graphics.FillRectangle(brush, new Rectangle(0, 0, Width, Height));
        }

        private void HieConsentConfiguration_Load(object sender, EventArgs e)
        {
            // If either load fails, the form closes right away instead of showing empty lists.
            if (!presenter.LoadConsentSupportedRhios(externalSystemId))
            {
                btnCancel_Click(sender, e);
                return;
            }

            if (configurationMode == HieConsentConfigurationMode.Add)
            {
                if (!presenter.LoadAvailablePolicies(ConsentSupportedRhioSelected.ExternalSystemId.ToString()))
                {
                    btnCancel_Click(sender, e);
                    return;
                }
            }
            else
            {
                // Update mode locks both system and policy and binds only the existing consent,
                // whose values then fill the fields through the policy selection handler.
                Text = "Update HIE Consent";
                cboPolicies.Enabled = false;
                cboExternalSystems.Enabled = false;
                AvailablePolicies = new List<HieConsentDto> { ConsentSelected };
            }

            // CheckedChanged fires only on a change, so a box left unchecked after loading would
            // otherwise keep its text box enabled.
            txtDoNotAskAgainReason.Enabled = chkDoNotAskAgain.Checked;
            txtDocumentLocation.Enabled = chkHasDocument.Checked;
        }

        private void cboExternalSystems_SelectedIndexChanged(object sender, EventArgs e)
        {
            var externalSystem = (ComboBox)sender;
            if (externalSystem == null) return;

            var rhioInfo = (RhioInfoDto) externalSystem.SelectedItem;
            if (rhioInfo == null) return;

            // Reselecting the current system, for example after a rebind, does not reload
            // policies.
            if (rhioInfo.ExternalSystemId == ConsentSupportedRhioSelected.ExternalSystemId) return;
            // Only Add mode adopts the new system; otherwise the reload below uses the unchanged
            // stored system.
            if (configurationMode == HieConsentConfigurationMode.Add)
            {
                ConsentSupportedRhioSelected = rhioInfo;
            }

            if (!presenter.LoadAvailablePolicies(ConsentSupportedRhioSelected.ExternalSystemId.ToString()))
            {
                btnCancel_Click(sender, e);
            }
        }

        private void cboPolicies_SelectedIndexChanged(object sender, EventArgs e)
        {
            var combo = (ComboBox)sender;
            if (combo == null) return;

            var selectedPolicy = (HieConsentDto)combo.SelectedItem;
            if (selectedPolicy == null) return;

            AvailablePermissions = selectedPolicy.Permissions;
            // Each check box is set before its text, because unchecking clears the text box; a
            // true flag re-enables the box before the stored text is written.
            chkDoNotAskAgain.Checked = selectedPolicy.DoNotAskAgain == "Y";
            txtDoNotAskAgainReason.Text = selectedPolicy.DoNotAskAgainReason;
            chkHasDocument.Checked = selectedPolicy.HasDocument == "Y";
            txtDocumentLocation.Text = selectedPolicy.DocumentLocation;
        }

        private void chkDoNotAskAgain_CheckedChanged(object sender, EventArgs e)
        {
            if (!chkDoNotAskAgain.Checked)
            {
                // Clearing the text means no stale reason is saved when the flag is turned off.
                txtDoNotAskAgainReason.Text = string.Empty;
                txtDoNotAskAgainReason.Enabled = false;
                return;
            }
            txtDoNotAskAgainReason.Enabled = true;
        }

        private void chkHasDocument_CheckedChanged(object sender, EventArgs e)
        {
            if (!chkHasDocument.Checked)
            {
                txtDocumentLocation.Text = string.Empty;
                txtDocumentLocation.Enabled = false;
                return;
            }
            txtDocumentLocation.Enabled = true;
        }

        #endregion
    }
}
