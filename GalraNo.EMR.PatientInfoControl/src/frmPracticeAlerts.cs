/*
 * Shows a practice's alert messages in a grid so the user can add, edit and remove them, with a
 * combo box that narrows the grid to one alert type. The presenter passed to the constructor
 * supplies the alert types and messages and carries out every add, update and delete. The
 * constructor binds the combo and grid, lays out the columns, and hides removed messages with a
 * column filter on Delete_Ind. Bottom-toolbar clicks are routed to the matching form buttons, and
 * SetToolbarButtonStates keeps both sets enabled alike after each selection change, edit or
 * removal.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using GalraNo.EMR.PatientInfoControl.Extensions;
using GalraNo.Epm.Components.Alerts;
using GalraNo.Epm.Components.Alerts.Rules;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using System.Collections.Generic;
using System.Reflection;
using Infragistics.Win.UltraWinToolbars;
using GalraNo.Controls.MacControls;

namespace GalraNo.EMR.PatientInfoControl
{
    public partial class frmPracticeAlerts : Form
    {
        /// <summary>
        /// Set only by the constructor that takes a presenter; the parameterless constructor leaves
        /// it null, so the Add, Edit and Remove handlers, which all call it, need that constructor.
        /// </summary>
        private AlertTypePresenter mPresenter;
        
        public List<AlertTypeModel> AlertTypes
        {
            set
            {
                // A null value is ignored and keeps whatever list the combo already shows.
                if (value == null) return;

                List<AlertTypeModel> types = value;
                cboFilter.DisplayMember = "Description";
                cboFilter.ValueMember = "Id";
                // Each item's Description is shown and its Id becomes SelectedValue, which
                // cboFilter_SelectedIndexChanged compares against the AlertTypeId column.
                cboFilter.DataSource = new BindingSource(types, null);
            }
        }

        public BindingList<AlertMessagesModel> AlertMessages
        {
            set
            {
                // A null value is ignored, so the grid keeps its current rows.
                if (value == null) return;

                BindingList<AlertMessagesModel> messages = value;
                grdPracticeAlerts.SetDataBinding(messages, string.Empty, true, true);
            }
        }

        private List<AlertMessagesModel> mAlertMessages = new List<AlertMessagesModel>();

//----------------------------------------------------------------------------------

        private void SetToolbarButtonStates()
        {
            // Both are reset first so that every selection count other than exactly one leaves
            // Edit and Remove disabled.
            btnRemove.Enabled = false;
            btnEdit.Enabled = false;

            // Exactly one selected row is required, because Edit works on a single row and reads
            // its Id.
            if (grdPracticeAlerts.Selected.Rows.Count == 1)
            {
                btnEdit.Enabled = true;
                btnRemove.Enabled = true;
            }
            else
            {
                // Multiple rows selected or none
                ultraToolbarsManager1.Toolbars[0].Tools["Add"].SharedProps.Enabled = btnAdd.Enabled;
            }

            // The toolbar tools are looked up by key on the first toolbar and copy the enabled
            // state of their form buttons, so both routes to an action agree.
            ultraToolbarsManager1.Toolbars[0].Tools["Edit"].SharedProps.Enabled = btnEdit.Enabled;
            ultraToolbarsManager1.Toolbars[0].Tools["Remove"].SharedProps.Enabled = btnRemove.Enabled;
            ultraToolbarsManager1.Toolbars[0].Tools["Close"].SharedProps.Enabled = btnClose.Enabled;
        }

//-----------------------------------------------------------------------------

        public frmPracticeAlerts()
        {
            InitializeComponent();

            //Remove the event so the filter won't trigger before we load the list
            this.cboFilter.SelectedIndexChanged -= new System.EventHandler(this.cboFilter_SelectedIndexChanged);

            // The toolbar index 0 used here and in SetToolbarButtonStates is the only toolbar the
            // designer adds.
            VisualStyles.SetButtonAppearance(ultraToolbarsManager1.Appearance);
            VisualStyles.SpaceToolbarButtons(ultraToolbarsManager1.Toolbars[0]);

            ultraToolbarsManager1.ToolbarSettings.AllowCustomize = DefaultableBoolean.False;
            this.SetToolbarButtonStates();
        }

        /// <summary>
        /// Chains to the parameterless constructor, so the combo handler is already detached when
        /// AlertTypes binds the combo below.
        /// </summary>
        public frmPracticeAlerts(AlertTypePresenter presenter) : this()
        {
            this.mPresenter = presenter;

            // Binding the combo moves its selected index, but with the handler detached this does
            // not run the type filter before the grid has rows.
            this.AlertTypes = this.mPresenter.AlertTypes;
            this.mPresenter.FilterMessages(this);

            // Columns are looked up by key, so this must come after FilterMessages has given the
            // grid its data; an absent column ends in CatchHandler's message box.
            this.SetupColumns();

            //Make it so the deleted messages don't show in list unless show all is checked
            this.grdPracticeAlerts.DisplayLayout.Bands[0].ColumnFilters["Delete_Ind"].FilterConditions.Add(FilterComparisionOperator.Equals, false);

            //Lanuch the filter function.
            this.cboFilter.SelectedIndexChanged += new System.EventHandler(this.cboFilter_SelectedIndexChanged);
        }

//----------------------------------------------------------------------------------

        private void SetupColumns()
        {
            try
            {
                // Post-increment gives the columns visible positions 0 to 6 in call order; for
                // example Description, the third call, gets position 2.
                int lVisibleCounter = 0;
                SetupColumn("Id", true, false, lVisibleCounter++);
                SetupColumn("PracticeId", true, false, lVisibleCounter++);
                // Description is the only column left visible, and it is stretched to the grid's
                // full width.
                SetupColumn("Description", false, false, lVisibleCounter++, grdPracticeAlerts.Width);
                SetupColumn("Delete_Ind", true, false, lVisibleCounter++);
                SetupColumn("AlertTypeID", true, false, lVisibleCounter++);
                SetupColumn("Code", true, false, lVisibleCounter++);
                SetupColumn("CodeSystem", true, false, lVisibleCounter++);             
            }
            catch (Exception loEx)
            {
                // Generic exception catch to log the exception.
                CatchHandler(loEx);
            }

        } //SetupColumns() 
        #region utility functions

        /// <summary>
        /// A width of zero or less keeps the column's current width.
        /// </summary>
        private void SetupColumn(string columnName, bool isHidden, bool isHeaderFixed, int headerVisiblePosition, int width = 0)
        {
            // Any failure, such as an unknown column key, is reported for this column alone, so
            // the remaining SetupColumns calls still run.
            try
            {
                grdPracticeAlerts.Rows.Band.Columns[columnName].Hidden = isHidden;
                grdPracticeAlerts.Rows.Band.Columns[columnName].Header.Fixed = isHeaderFixed;
                grdPracticeAlerts.Rows.Band.Columns[columnName].Header.VisiblePosition = headerVisiblePosition;
                if (width > 0)
                {
                    grdPracticeAlerts.Rows.Band.Columns[columnName].Width = width;
                }
            }
            catch (Exception loEx)
            {
                // Generic exception catch to log the exception.
                CatchHandler(loEx);
            }
        }
        #endregion utility functions

        private void btnAdd_Click(object sender, EventArgs e)
        {


            // The presenter fills this list with the descriptions it found to be duplicates; the
            // message below stays singular unless it holds more than one.
            var duplicateDescriptions = new List<string>();
            string errorMsgHeader = "Duplicate Practice Alert";
            var errorMessage = new StringBuilder();
            errorMessage.Append("The following Practice Alert was a duplicate:\n");
            // A null alert with false opens the dialog for a new alert, whereas Edit passes the
            // selected alert and true.
            EditAlert frmEditAlert = new EditAlert(this.mPresenter.AlertTypes, null, false);
            frmEditAlert.ShowDialog();

            // Only a Yes result saves; closing the dialog any other way changes nothing.
            if (frmEditAlert.DialogResult == DialogResult.Yes)
            {
                this.mPresenter.AddPracticeAlert(frmEditAlert.EditableAlertMessage, ref duplicateDescriptions);

                if (duplicateDescriptions.Count > 0)
                {
                    // For example, two duplicates "A" and "B" give the header "Duplicate Practice
                    // Alerts" and list each description on its own line.
                    if (duplicateDescriptions.Count > 1)
                    {
                        errorMsgHeader = "Duplicate Practice Alerts";
                        errorMessage.Clear();
                        errorMessage.Append("The following Practice Alerts were duplicates:\n");
                    }
                    foreach (string desc in duplicateDescriptions)
                    {
                        errorMessage.Append(desc + "\n");
                    }
                    MessageBox.Show(errorMessage.ToString(), errorMsgHeader);
                }
            }
        }

//---------------------------------------------------------------------------------

        private void frmPracticeAlerts_Load(object sender, EventArgs e)
        {

        }

//------------------------------------------------------------------

        private void CatchHandler(System.Exception eEx)
        {

            // Stays empty if no calling frame is found, so the box then shows only the message.
            string strBanner = String.Empty;

            // Frame 0 is this method, so frame 1 is the method that caught the exception and
            // called in; its type and name head the message box.
            StackTrace stkTrace = new StackTrace();
            if (stkTrace.FrameCount >= 1 && stkTrace.GetFrame(1) != null)
            {
                MethodBase mthFault = stkTrace.GetFrame(1).GetMethod();
                strBanner = string.Format("Namespace: {0}" + "\nFunction: {1}", mthFault.DeclaringType.FullName, mthFault.Name);
            }
            // A null exception still shows a box, with "No Message" after the banner.
            if (eEx == null)
            {
                MessageBox.Show(strBanner + ": No Message");
            }
            else
            {
                System.Type type = eEx.GetType();
                string sMessageString = eEx.Message;
                MessageBox.Show(strBanner + "\n" + sMessageString);
            }
        }

//-------------------------------------------------------------------------

        private void btnEdit_Click(object sender, EventArgs e)
        {
            var duplicateDescriptions = new List<string>();
            string errorMsgHeader = "Duplicate Practice Alert";
            var errorMessage = new StringBuilder();
            errorMessage.Append("The following Practice Alert was a duplicate:\n");
            // Does nothing unless exactly one row is selected, matching the rule in
            // SetToolbarButtonStates.
            if (grdPracticeAlerts.Selected.Rows.Count == 1)
            {
                UltraGridRow row = grdPracticeAlerts.Selected.Rows[0];
                if (row.IsDataRow)
                {
                    // The row's Id, upper-cased, is what SelectAlertType uses to find the alert to
                    // edit.
                    var alertTypeId = row.GetCellValue("Id").ToString().ToUpper();
                    EditAlert frmEditAlert = new EditAlert(this.mPresenter.AlertTypes, this.mPresenter.SelectAlertType(alertTypeId), true);
                    frmEditAlert.ShowDialog();
                    if (frmEditAlert.DialogResult == DialogResult.Yes)
                    {
                        // The presenter reports duplicates through the same ref list and message
                        // format as Add.
                        this.mPresenter.UpdatePracticeAlert(frmEditAlert.EditableAlertMessage, ref duplicateDescriptions);
                        if (duplicateDescriptions.Count > 0)
                        {
                            if (duplicateDescriptions.Count > 1)
                            {
                                errorMsgHeader = "Duplicate Practice Alerts";
                                errorMessage.Clear();
                                errorMessage.Append("The following Practice Alerts were duplicates:\n");
                            }
                            foreach (string desc in duplicateDescriptions)
                            {
                                errorMessage.Append(desc + "\n");
                            }
                            MessageBox.Show(errorMessage.ToString(), errorMsgHeader);
                        }
                    }
                    //Refresh Sort explicitly here so rows don't move after Edit.
                    this.grdPracticeAlerts.DisplayLayout.Bands[0].SortedColumns.RefreshSort(false);
                }
            }
            this.SetToolbarButtonStates();
        }

        private void btnRemove_Click(object sender, EventArgs e)
        {
            string sAppCaption;
            // The wording turns plural when more than one row is selected.
            var sbConfMessage = new StringBuilder("Are you sure you want to remove the selected practice ");

            if (grdPracticeAlerts.Selected.Rows.Count > 1)
            {
                sbConfMessage.Append("alerts?");
                sAppCaption = "Remove Practice Alerts";
            }
            else
            {
                sbConfMessage.Append("alert?");
                sAppCaption = "Remove Practice Alert";
            }

            if (MessageBox.Show(sbConfMessage.ToString(), sAppCaption, MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                // Rows whose Id cell is null are skipped, and the remaining Ids are passed to the
                // presenter together in a single call.
                List<string> ids = grdPracticeAlerts.Selected.Rows
                                                    .Cast<UltraGridRow>()
                                                    .Where(selrow => selrow.GetCellValue("Id") != null)
                                                    .Select(selrow => selrow.GetCellValue("Id").ToString()).ToList();
                this.mPresenter.DeletePracticeAlert(ids);
            }
            // Runs whether or not the user confirmed, so the buttons match whatever selection is
            // left.
            this.SetToolbarButtonStates();
        }

        private void grdPracticeAlerts_InitializeLayout(object sender, InitializeLayoutEventArgs e)
        {
            // This false is passed to SortedColumns.Add as the group-by argument and is reused to
            // hide group headers.
            bool isSortedAscending = false;
            this.grdPracticeAlerts.DisplayLayout.GroupByBox.Hidden = true;
            // The second argument false makes this an ascending sort on Description, and the third
            // keeps the column out of group-by.
            this.grdPracticeAlerts.DisplayLayout.Bands[0].SortedColumns.Add("Description", false, isSortedAscending);

            UltraGridBand band = this.grdPracticeAlerts.DisplayLayout.Bands[0];
            band.ColHeadersVisible = true;
            band.GroupHeadersVisible = isSortedAscending;
        }

        private void cboFilter_SelectedIndexChanged(object sender, EventArgs e)
        {
            String alertType;
            Guid guidEmpty;

            // SelectedValue comes from the combo's ValueMember, the Id of the chosen alert type.
            alertType = cboFilter.SelectedValue.ToString();
            guidEmpty = new Guid();

            // The entry whose Id equals an empty Guid removes the type filter so that messages of
            // every type are shown.
            if (alertType == guidEmpty.ToString())
            {
                this.grdPracticeAlerts.DisplayLayout.Bands[0].ColumnFilters["AlertTypeId"].FilterConditions.Clear();
            }
            else
            {
                // Old conditions are cleared before adding the new one; without this each change
                // of type would add another Equals condition for the same column.
                this.grdPracticeAlerts.DisplayLayout.Bands[0].ColumnFilters["AlertTypeId"].FilterConditions.Clear();
                this.grdPracticeAlerts.DisplayLayout.Bands[0].ColumnFilters["AlertTypeId"].FilterConditions.Add(FilterComparisionOperator.Equals, cboFilter.SelectedValue);
            }
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void grdPracticeAlerts_DoubleClickRow(object sender, DoubleClickRowEventArgs e)
        {
            // Double-clicking a row reuses the Edit button's handler, with its one-row check.
            btnEdit.PerformClick();
        }

        private void grdPracticeAlerts_AfterSelectChange(object sender, AfterSelectChangeEventArgs e)
        {
            this.SetToolbarButtonStates();
        }

        private void chkShowDeleted_CheckedChanged(object sender, EventArgs e)
        {
            // Checking the box clears the Delete_Ind filter so removed messages show as well;
            // unchecking adds back the Equals false condition set in the constructor.
            if (this.chkShowDeleted.Checked)
            {
                this.grdPracticeAlerts.DisplayLayout.Bands[0].ColumnFilters["Delete_Ind"].FilterConditions.Clear();
            }
            else
            {
                this.grdPracticeAlerts.DisplayLayout.Bands[0].ColumnFilters["Delete_Ind"].FilterConditions.Add(FilterComparisionOperator.Equals, false);
            }
        }

        private void ultraToolbarsManager1_ToolClick(object sender, ToolClickEventArgs e)
        {
            // Tool keys match the ButtonTool keys from the designer; any other key, such as a
            // label tool's, does nothing.
            switch (e.Tool.Key)
            {
                case "Add":
                    this.btnAdd.PerformClick();
                    break;
                case "Edit":
                    this.btnEdit.PerformClick();
                    break;
                case "Remove":
                    this.btnRemove.PerformClick();
                    break;
                case "Close":
                    this.btnClose.PerformClick();
                    break;
            }
        }
    }
}
