/*
 * A modal dialog lists the presenter's alert types in a check-list grid, seeded with the patient's
 * current alerts, and hands back the user's edits through SelectedAlerts. The constructor sizes
 * the window from the alert-type count, fills the grid, and enables the practice-alerts tool from
 * the presenter's permission check. Toolbar clicks are routed by tool key to the matching form
 * buttons, whose handlers set DialogResult.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using GalraNo.Controls;
using System.ComponentModel;

namespace GalraNo.EMR.PatientInfoControl
{
    public partial class AvailableAlerts : Form
    {
        private const string toolbarManagePractice = "Manage Practice Alerts";
        /// <summary>
        /// Key of the save tool; its caption is set separately in the designer, so this key and the
        /// switch case below must stay equal.
        /// </summary>
        private const string toolbarSave = "Save  Close";
        private const string toolbarCancel = "Cancel";
        private AlertTypePresenter mAlertTypePresenter;

        public System.Collections.Generic.List<EHRAlertModel> SelectedAlerts
        {
            get
            {
                // Each read asks the grid afresh for its edited alerts.
                return multiColumnCheckListGrid1.GetEditedAlerts();
            }   
        }

        private BindingList<EHRAlertModel> mpatientalerts;

        public AvailableAlerts(AlertTypePresenter myPresenter, BindingList<EHRAlertModel> patientalerts, AlertsSecurity mySecurity)
        {
            InitializeComponent();

            // With 10 alert types row is 9, so the form widens to 1250; only 10 or 11 types take
            // that branch.
            var row = myPresenter.AlertTypes.Count - 1;

            if (row > 8 && row < 11)
            {
                Size = new Size(1250, Height);
            }
            else
            {
                Size = new Size(1000, Height);
                // At width 1000 the grid becomes 960 wide, leaving a 40-pixel margin.
                multiColumnCheckListGrid1.Width = Width - 40;
            }
            

            multiColumnCheckListGrid1.Initialize(myPresenter.AlertTypes, patientalerts, mySecurity);

            mAlertTypePresenter = myPresenter;
            mpatientalerts = patientalerts;

            VisualStyles.SetButtonAppearance(ultraToolbarsManager1.Appearance);
            VisualStyles.SpaceToolbarButtons(ultraToolbarsManager1.Toolbars[0]);

            ultraToolbarsManager1.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.False;

            // The tool is looked up by its key, so the key must match the one given in the
            // designer.
            ultraToolbarsManager1.Toolbars[0].Tools[toolbarManagePractice].SharedProps.Enabled = mAlertTypePresenter.CanUserManageAlerts();
        }

        private void OnClose(object sender, FormClosingEventArgs e)
        {
            // Keeps Yes from Save & Close; any other way of closing ends as Cancel, so callers
            // need only test for Yes.
            if (DialogResult != DialogResult.Yes)
            {
                DialogResult = DialogResult.Cancel;
            }
        }

        private void btnAdd_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Yes;
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        private void btnCustom_Click(object sender, EventArgs e)
        {
            var practiceAlerts = new frmPracticeAlerts(mAlertTypePresenter);
            practiceAlerts.ShowDialog();
        }

        private void btnRefresh_Click(object sender, EventArgs e)
        {
            
        }

        private void ultraToolbarsManager1_ToolClick(object sender, Infragistics.Win.UltraWinToolbars.ToolClickEventArgs e)
        {
            switch (e.Tool.Key)
            {
                case toolbarCancel:
                    btnClose.PerformClick();
                    break;
                case toolbarSave:
                    btnAdd.PerformClick();
                    break;
                case toolbarManagePractice:
                    btnPracticeAlerts.PerformClick();
                    break;
            }
        }
    }
}
