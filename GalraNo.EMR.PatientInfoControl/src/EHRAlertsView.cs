/*
 * Shows a patient's alerts in a grid with a type filter, and lets the user acknowledge, add or
 * edit, and remove them through a bottom toolbar, a right-click menu and hidden buttons. The
 * constructor reads the settings and permissions, builds the two presenters and runs Initialize,
 * which lays out the grid columns and the tabs and then resets the form. The hidden buttons'
 * Enabled flags hold the action state: ResetForm, the selection handler and the tab handler set
 * them, and SetToolbarButtonStates and SetMenuItemStates copy them to the toolbar tools and the
 * menu items. Each action goes through a presenter and ends with ResetForm, which clears the
 * selection and recomputes which actions are available.
 */
#region

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinToolbars;

#endregion

namespace GalraNo.EMR.PatientInfoControl
{
    public partial class EHRAlertsView : Form
    {
        /// <summary>
        /// Receives the alert save, delete and acknowledge calls; it is built with this view, the
        /// person, user and encounter ids and the EPM flag.
        /// </summary>
        private EHRAlertPresenter mPresenter;
        /// <summary>
        /// Supplies the security object and is handed to the AvailableAlerts dialog.
        /// </summary>
        private AlertTypePresenter mAlertTypePresenter;
        /// <summary>
        /// Assigned in Initialize; every permission check after that, including ResetForm and Load,
        /// reads it.
        /// </summary>
        private AlertsSecurity mSecurity;

        /// <summary>
        /// The EHR alerts bound to ultraGrid1; it is also passed to the AvailableAlerts dialog, and
        /// Load uses its count to decide whether to open that dialog at once.
        /// </summary>
        private BindingList<EHRAlertModel> list;
        /// <summary>
        /// The PM alerts bound to EPMGrid; Load reads its count only when PM alerts are shown.
        /// </summary>
        private BindingList<EHRAlertModel> epmlist;
        /// <summary>
        /// Data source of the filter combo; each entry supplies a Description to display and an Id
        /// that is used as the filter value.
        /// </summary>
        private List<AlertTypeModel> alerttypemodellist;
        /// <summary>
        /// When true, the PM tab is kept and every EHR column setting is repeated on EPMGrid.
        /// </summary>
        private bool mShowEPMAlerts = false;
        /// <summary>
        /// When false, ResetForm keeps all edit actions off and detaches the double-click and
        /// selection handlers, so the grid is read-only.
        /// </summary>
        private bool mEditMode = false;
        /// <summary>
        /// When false, Load hides and closes the form without a message.
        /// </summary>
        private bool mIsAlertsEnabled = true;

        /// <summary>
        /// Set-only; a null value is ignored and the previous list and binding stay.
        /// </summary>
        public List<AlertTypeModel> AlertTypes
        {
            set
            {
                if (value != null)
                {
                    alerttypemodellist = value;
                    // DisplayMember and ValueMember are set before DataSource so that the binding
                    // uses them from the start.
                    cboFilter.DisplayMember = @"Description";
                    cboFilter.ValueMember = "Id";
                    // The constructor detaches the filter handler, so any selection change raised
                    // by this binding does not apply a filter until SetAlertTypesList attaches the
                    // handler again.
                    cboFilter.DataSource = new BindingSource(alerttypemodellist, null);
                }
            }
        }

        /// <summary>
        /// Set-only; null is ignored, so the grid keeps its previous binding.
        /// </summary>
        public BindingList<EHRAlertModel> AlertList
        {
            set
            {
                if (value != null)
                {
                    list = value;
                    ultraGrid1.SetDataBinding(list, String.Empty, true, true);  //triggers grid's initializelayout event
                }
            }
        }

        /// <summary>
        /// Set-only; null is ignored. The count shown on the PM tab is read only in Initialize, so
        /// a later assignment does not update it.
        /// </summary>
        public BindingList<EHRAlertModel> EPMAlertList
        {
            set
            {
                if (value != null)
                {
                    epmlist = value;
                    EPMGrid.SetDataBinding(epmlist, String.Empty, true, true);  //triggers grid's initializelayout event
                }
            }
        }

        /// <summary>
        /// Selects the combo entry whose value equals the empty-GUID text without running the
        /// filter handler, then attaches the handler, so later selection changes do filter.
        /// </summary>
        private void SetAlertTypesList()
        {
            cboFilter.SelectedIndexChanged -= cboFilter_SelectedIndexChanged;
            cboFilter.SelectedValue = Guid.Empty.ToString();
            cboFilter.SelectedIndexChanged += cboFilter_SelectedIndexChanged;
        }

        /// <summary>
        /// Builds the controls and styles the toolbar; used alone, it leaves the filter handler
        /// detached and the presenters null.
        /// </summary>
        public EHRAlertsView()
        {
            InitializeComponent();

            // The designer leaves the group-by box visible on ultraGrid1, and it is hidden here.
            ultraGrid1.DisplayLayout.GroupByBox.Hidden = true;

            // Kept detached until Initialize, so that data binding in between does not trigger
            // filtering.
            cboFilter.SelectedIndexChanged -= cboFilter_SelectedIndexChanged;

           
                VisualStyles.SetButtonAppearance(ultraToolbarsManager1.Appearance);
                VisualStyles.SpaceToolbarButtons(ultraToolbarsManager1.Toolbars[0]);
                ultraToolbarsManager1.ToolbarSettings.AllowCustomize = DefaultableBoolean.False; 
        }

        /// <summary>
        /// Chains to the parameterless constructor first, so the controls exist before the
        /// presenters and Initialize touch them.
        /// </summary>
        public EHRAlertsView(String personId, String userId, string encounterid, bool bShowEPMAlerts, bool bEditMode, string practiceId, bool bIsAlertsEnabled)
            : this()
        {
            // When the patient bar is not enabled for the practice, the practice's saved settings
            // replace the passed EPM and alerts-enabled flags.
            if (!PatientInfoBarSettings.IsPatientBarEnabled(practiceId))
            {
                PatientInfoBarSettings settings = new PatientInfoBarSettings();
                settings.PracticeId = practiceId;
                settings.Load();

                bShowEPMAlerts = settings.ShowEPMAlerts;
                bIsAlertsEnabled = settings.IsAlertsEnabled;
            }

            mIsAlertsEnabled = bIsAlertsEnabled;
            mShowEPMAlerts = bShowEPMAlerts;
            mEditMode = bEditMode;
            // The flags are stored before the presenter is built because the presenter receives
            // mShowEPMAlerts and SetupColumn reads it.
            mPresenter = new EHRAlertPresenter(this, personId, userId, encounterid, mShowEPMAlerts);
            mAlertTypePresenter = new AlertTypePresenter(this);
            Initialize();
        }

        /// <summary>
        /// The order matters: the presenters initialize first, SetupColumns then looks up the grid
        /// columns by name, mSecurity must be set before ResetForm reads it, and SetAlertTypesList
        /// attaches the filter handler before ResetForm changes the combo selection.
        /// </summary>
        public void Initialize()
        {
            mPresenter.Initialize();
            mAlertTypePresenter.Initialize();

            SetupColumns();

            // Rows are made 5 pixels taller than the flag image so that the flag fits in the
            // Disruptive_Ind cell.
            this.ultraGrid1.DisplayLayout.Override.DefaultRowHeight = GalraNo.EMR.PatientInfoControl.Properties.Resources.flag_red2.Height + 5;
            this.EPMGrid.DisplayLayout.Bands[0].ColHeadersVisible = true;
                     
            // Tab captions show row counts; with 4 EHR rows the first tab reads "EHR     (4)".
            tabPage1.Text = "EHR     (" + ultraGrid1.Rows.Count.ToString() + ")";
            tabPage2.Text = "PM     (" + EPMGrid.Rows.Count.ToString() + ")";

            if (!mShowEPMAlerts)
            {
                // The PM tab is removed entirely rather than disabled, so tabControl1 then holds a
                // single page.
                tabControl1.TabPages.Remove(tabControl1.TabPages[1]);
            }

            mSecurity = mAlertTypePresenter.GetSecurity();
            SetAlertTypesList();
            ResetForm();
        }

        /// <summary>
        /// Adds five unbound columns to ultraGrid1's band; any failure is reported through
        /// CatchHandler.
        /// </summary>
        private void CreateColumns()
        {
            try
            {
                ultraGrid1.Rows.Band.Columns.Add("Subject", "Subject");
                ultraGrid1.Rows.Band.Columns.Add("SourceDescription", "Source");
                ultraGrid1.Rows.Band.Columns.Add("SourceTypeID", "Source Type");
                ultraGrid1.Rows.Band.Columns.Add("MessageTypeID", "Message Type");
                ultraGrid1.Rows.Band.Columns.Add("MessageDescription", "Description");
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx);
            }
        }

        /// <summary>
        /// Applies the same hidden, fixed, position and width settings to EPMGrid that SetupColumn
        /// applies to ultraGrid1, with the Type and Alert captions; a width of 0 leaves the width
        /// unchanged.
        /// </summary>
        private void EPMSetupColumn(string columnName, bool isHidden, bool isHeaderFixed, int headerVisiblePosition, int width =0)
        {
            try
            {
                if (columnName.ToUpper() == "DISRUPTIVE_IND")
                {
                    EPMGrid.Rows.Band.Columns[columnName].Hidden = (!isHidden);
                    EPMGrid.Rows.Band.Columns[columnName].Header.Fixed = isHeaderFixed;
                    EPMGrid.Rows.Band.Columns[columnName].Header.VisiblePosition = headerVisiblePosition;
                    return;
                }
                EPMGrid.Rows.Band.Columns[columnName].Hidden = isHidden;
                EPMGrid.Rows.Band.Columns[columnName].Header.Fixed = isHeaderFixed;
                EPMGrid.Rows.Band.Columns[columnName].Header.VisiblePosition = headerVisiblePosition;

                if (columnName.ToUpper() == "SOURCEDESCRIPTION")
                {
                    EPMGrid.Rows.Band.Columns[columnName].Header.Caption = "Type";
                }
                if (columnName.ToUpper() == "MESSAGEDESCRIPTION")
                {
                    EPMGrid.Rows.Band.Columns[columnName].Header.Caption = "Alert";
                }

                if (width > 0)
                {
                    EPMGrid.Rows.Band.Columns[columnName].Width = width;
                }
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx);
            }
        }
        
        /// <summary>
        /// Sets up a column on EPMGrid first when PM alerts are shown, then on ultraGrid1; each
        /// grid's failure is caught separately, so a missing column on one grid does not stop the
        /// other.
        /// </summary>
        private void SetupColumn(string columnName, bool isHidden, bool isHeaderFixed, int headerVisiblePosition, int width = 0)
        {
            if (mShowEPMAlerts)
            {
                EPMSetupColumn(columnName, isHidden, isHeaderFixed, headerVisiblePosition, width);
            }

            try
            {
                ultraGrid1.Rows.Band.Columns[columnName].Hidden = isHidden;
                ultraGrid1.Rows.Band.Columns[columnName].Header.Fixed = isHeaderFixed;
                ultraGrid1.Rows.Band.Columns[columnName].Header.VisiblePosition = headerVisiblePosition;

                // Captions are matched on the upper-cased name, so "MessageDescription" and
                // "messagedescription" both get "Alert". Disruptive_Ind gets no caption and is
                // shown as an image column for the flag or checkmark set in InitializeRow.
                switch (columnName.ToUpper())
                {
                    case "SOURCEDESCRIPTION":
                        ultraGrid1.Rows.Band.Columns[columnName].Header.Caption = "Type";
                        break;   
                    case "MESSAGEDESCRIPTION":
                        ultraGrid1.Rows.Band.Columns[columnName].Header.Caption = "Alert";
                        break;   
                    case "ACKNOWLEDGEMENT_USERNAME":
                        ultraGrid1.Rows.Band.Columns[columnName].Header.Caption = "Acknowledged By";
                        break;
                    case "DISRUPTIVE_IND":
                        ultraGrid1.Rows.Band.Columns[columnName].Header.Caption = "";
                        ultraGrid1.Rows.Band.Columns[columnName].Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Image;
                        break;
                }

                if (width > 0)
                {
                    ultraGrid1.Rows.Band.Columns[columnName].Width = width;
                }
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx);
            }
        }

        /// <summary>
        /// Each call uses the next visible position, so the columns are placed at 0 through 15 in
        /// call order. The statements here that are not SetupColumn calls share this method's try,
        /// so if one of them fails, the columns after it are skipped.
        /// </summary>
        private void SetupColumns()
        {
            try
            {
                int iVisPosition = 0;
                int iColWidth;

                SetupColumn("Disruptive_Ind", false, false, iVisPosition++, GalraNo.EMR.PatientInfoControl.Properties.Resources.flag_red2.Width+ 5);
                SetupColumn("Flag_Ind", true, false, iVisPosition++, 0);
                ultraGrid1.Rows.Band.Columns["Flag_Ind"].Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox;
              
                // The three visible text columns share what is left of the grid's width. Example:
                // grid width 950 and a 16-pixel image give a flag column 21 wide, so (950 - 21) /
                // 3 = 309 under integer division.
                iColWidth = (ultraGrid1.Width - ultraGrid1.Rows.Band.Columns["Disruptive_Ind"].Width) / 3;

                SetupColumn("SourceTypeID", true, false, iVisPosition++, 0);
                SetupColumn("SourceDescription", false, false, iVisPosition++, iColWidth);
                SetupColumn("MessageTypeID", true, false, iVisPosition++, 0);
                SetupColumn("MessageDescription", false, false, iVisPosition++, iColWidth);
                SetupColumn("Comment", false, false, iVisPosition++, iColWidth);
                SetupColumn("AlertId", true, false, iVisPosition++, 0);
                SetupColumn("Delete_Ind", true, false, iVisPosition++, 0);
                ultraGrid1.Rows.Band.Columns["Delete_Ind"].Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox;
                SetupColumn("Acknowledge_by", true, false, iVisPosition++, 0);
                SetupColumn("Acknowledgement_ByID", true, false, iVisPosition++, 0);
                SetupColumn("Acknowledgement_UserName", true, false, iVisPosition++, iColWidth);
                SetupColumn("ObjectStatus", true, false, iVisPosition++, iColWidth);
                SetupColumn("IsUserDefined", true, false, iVisPosition++, iColWidth);
                SetupColumn("Code", true, false, iVisPosition++, iColWidth);
                SetupColumn("CodeSystem", true, false, iVisPosition++, iColWidth);
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx);
            }
        }
         
        /// <summary>
        /// Shows the exception in a message box, prefixed by the type and name of the method that
        /// called this one, taken from stack frame 1.
        /// </summary>
        private void CatchHandler(Exception eEx)
        {
            string sMessage = string.Empty;
            StackTrace oMethodCalls = new StackTrace();
            MethodBase oCallingMethod;

            if ((oMethodCalls.FrameCount >= 1) && (oMethodCalls.GetFrame(1) != null))
            {
                oCallingMethod = oMethodCalls.GetFrame(1).GetMethod();
                sMessage = "Namespace: " + oCallingMethod.DeclaringType.FullName + "\nFunction: " + oCallingMethod.Name;
            }

            // A null exception still gets a box, with ": No Message" after the caller text.
            if (eEx == null)
            {
                System.Windows.Forms.MessageBox.Show(sMessage + ": No Message");
                return;
            }

            Type eExType = eEx.GetType();
            String eExMessage = eEx.Message;

            System.Windows.Forms.MessageBox.Show(sMessage + "\n" + eExMessage);
        }

        /// <summary>
        /// Runs on every SetDataBinding of ultraGrid1. The sort keys are Disruptive_Ind descending,
        /// then Acknowledgement_ByID ascending, then Flag_Ind descending, then SourceDescription
        /// ascending; the false third argument sorts without creating group-by rows.
        /// </summary>
        private void ultraGrid1_InitializeLayout(object sender, InitializeLayoutEventArgs e)
        {
            const bool kbUISettingsAllowGroupBySortingChange = false;
            
            ultraGrid1.DisplayLayout.Bands[0].SortedColumns.Add("Disruptive_Ind", true, kbUISettingsAllowGroupBySortingChange);
            ultraGrid1.DisplayLayout.Bands[0].SortedColumns.Add("Acknowledgement_ByID", false, kbUISettingsAllowGroupBySortingChange);
            ultraGrid1.DisplayLayout.Bands[0].SortedColumns.Add("Flag_Ind", true, kbUISettingsAllowGroupBySortingChange);
            ultraGrid1.DisplayLayout.Bands[0].SortedColumns.Add("SourceDescription", false, kbUISettingsAllowGroupBySortingChange);
            
            UltraGridBand oBand = this.ultraGrid1.DisplayLayout.Bands[0];
            oBand.ColHeadersVisible = true;
            oBand.GroupHeadersVisible = kbUISettingsAllowGroupBySortingChange;
        }

        /// <summary>
        /// Puts the form back to its no-selection state after load and after every action. Setting
        /// SelectedIndex to 0 fires the filter handler when it is attached, and RefreshSort places
        /// rows the presenter may have changed.
        /// </summary>
        private void ResetForm()
        {
            if (cboFilter.Items.Count > 0)
            {
                cboFilter.SelectedIndex = 0;
            }

            tabPage1.Text = "EHR     (" + ultraGrid1.Rows.Count.ToString() + ")";
            ultraGrid1.Selected.Rows.Clear();
            ultraGrid1.DisplayLayout.Bands[0].SortedColumns.RefreshSort(false);
            tabControl1.Focus();
            // With nothing selected, acknowledge and remove start off, and only add/edit depends
            // on permission.
            if (mEditMode)
            {
                btnDelete.Enabled = false;
                btnAcknowledge.Enabled = false;
                btnAcknowledgeClose.Enabled = btnAcknowledge.Enabled;
                if ((mSecurity.AddPermission) | (mSecurity.UpdatePermission))
                {
                    btnMacAdd.Enabled = true;
                }
                else
                {
                    btnMacAdd.Enabled = false;
                }
            }
            else
            {
                btnDelete.Enabled = false;
                btnAcknowledge.Enabled = false;
                btnAcknowledgeClose.Enabled = btnAcknowledge.Enabled;
                btnMacAdd.Enabled = false;
                // Removing a handler that is no longer attached does nothing, so repeated resets
                // in view mode have no further effect.
                this.ultraGrid1.DoubleClickRow -= new DoubleClickRowEventHandler(this.ultraGrid1_DoubleClickRow);
                this.ultraGrid1.AfterSelectChange -= new AfterSelectChangeEventHandler(this.ultraGrid1_AfterSelectChange);
            }
            // Only the toolbar is refreshed here; the context menu items are refreshed on each
            // mouse click in the grid.
            SetToolbarButtonStates();
        }

        /// <summary>
        /// Copies the hidden buttons' Enabled flags to the toolbar tools by key; Close, the
        /// placeholder and the label tools are not touched, so they keep their current state.
        /// </summary>
        private void SetToolbarButtonStates()
        {
            foreach (ToolBase tool in ultraToolbarsManager1.Tools)
            {
                switch (tool.Key.ToUpper())
                {
                    case "ACKNOWLEDGE":
                        tool.SharedProps.Enabled = btnAcknowledge.Enabled;
                        break;
                    // The key contains two spaces and must match the designer key exactly. It
                    // follows btnAcknowledge because btnAcknowledgeClose is always set to the same
                    // value.
                    case "ACKNOWLEDGE  CLOSE":
                        tool.SharedProps.Enabled = btnAcknowledge.Enabled;
                        break;
                    case "ADD/EDIT":
                        tool.SharedProps.Enabled = btnMacAdd.Enabled;
                        break;
                    case "REMOVE":
                        tool.SharedProps.Enabled = btnDelete.Enabled;
                        break;
                }
            }
        }

        private void SetMenuItemStates()
        {
            AcknowledgeCloseMenuItem.Enabled = btnAcknowledgeClose.Enabled;
            AcknowledgeMenuItem.Enabled = btnAcknowledge.Enabled;
            AddEditMenuItem.Enabled = btnMacAdd.Enabled;
            RemoveMenuItem.Enabled = btnDelete.Enabled;
        }

        /// <summary>
        /// Formats each row as it is bound or refreshed: flagged alerts get a red bold message, and
        /// disruptive alerts get a red flag until an acknowledging user name is present, after
        /// which they get a green checkmark.
        /// </summary>
        private void ultraGrid1_InitializeRow(object sender, InitializeRowEventArgs e)
        {
            if((bool)e.Row.Cells["flag_ind"].Value)
            {
                e.Row.Cells["MessageDescription"].Appearance.ForeColor = Color.Red;
                e.Row.Cells["MessageDescription"].Appearance.FontData.Bold = DefaultableBoolean.True;
            }
            else
            {
                e.Row.Cells["MessageDescription"].Appearance.ForeColor = Color.Black;
                e.Row.Cells["MessageDescription"].Appearance.FontData.Bold = DefaultableBoolean.False;
               
            }

            if((bool)e.Row.Cells["disruptive_ind"].Value)
            {
                if (e.Row.Cells["Acknowledgement_UserName"].Value.ToString() == string.Empty)
                {
                    e.Row.Cells["disruptive_ind"].Appearance.ImageBackground = GalraNo.EMR.PatientInfoControl.Properties.Resources.flag_red2;
                    e.Row.Cells["disruptive_ind"].Appearance.ImageHAlign = Infragistics.Win.HAlign.Center;
                    e.Row.Cells["disruptive_ind"].Appearance.ImageVAlign = Infragistics.Win.VAlign.Middle;
                }
                else
                {
                    e.Row.Cells["disruptive_ind"].Appearance.ImageBackground = GalraNo.EMR.PatientInfoControl.Properties.Resources.green_checkmark; ;
                    e.Row.Cells["disruptive_ind"].Appearance.ImageHAlign = Infragistics.Win.HAlign.Center;
                    e.Row.Cells["disruptive_ind"].Appearance.ImageVAlign = Infragistics.Win.VAlign.Middle;
                }
            }
            else
            {
                // Clearing the image matters because rows are reinitialized, and a row that stops
                // being disruptive would otherwise keep its old icon.
                e.Row.Cells["disruptive_ind"].Appearance.ImageBackground = null;
            }
        }

        /// <summary>
        /// Draws each tab's caption centred in its tab rectangle in a 9-pixel bold face, blue for
        /// the selected tab and the supplied fore colour otherwise.
        /// </summary>
        private void tabControl1_DrawItem(object sender, DrawItemEventArgs e)
        {
            Graphics g = e.Graphics;
            TabPage tp = tabControl1.TabPages[e.Index];

            Brush br;
            Rectangle r = tabControl1.GetTabRect(e.Index);
            if(e.State == DrawItemState.Selected)
            {
                br = new SolidBrush(Color.Blue);
            }
            else
            {
                br = new SolidBrush(e.ForeColor);
            }

            Font f = new Font(e.Font.FontFamily, (float)9, FontStyle.Bold, GraphicsUnit.Pixel);
            StringFormat sf = new StringFormat();
            sf.Alignment = StringAlignment.Center;
            sf.LineAlignment = StringAlignment.Center;
 
            g.DrawString(this.tabControl1.TabPages[e.Index].Text, f, br, r, new StringFormat(sf));
        }

        private void tabControl1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // On the PM tab every EHR action is switched off and the PM selection is cleared;
            // going back to the EHR tab runs the full ResetForm.
            if(tabControl1.SelectedIndex != 0)
            {
                this.btnAddCustom.Enabled = false;
                btnAcknowledge.Enabled = false;
                this.btnMacAdd.Enabled = false;
                btnAcknowledgeClose.Enabled = btnAcknowledge.Enabled;
                btnDelete.Enabled = false;
                EPMGrid.Selected.Rows.Clear();
                SetToolbarButtonStates();
            }
            else
            {
                this.btnAddCustom.Enabled = true;
                ResetForm();
            }
        }

        /// <summary>
        /// Binding the PM grid sorts it by SourceDescription ascending, without group-by rows.
        /// </summary>
        private void EPMGrid_InitializeLayout(object sender, InitializeLayoutEventArgs e)
        {
            const bool kbUISettingsAllowGroupBySortingChange = false;
            EPMGrid.DisplayLayout.Bands[0].SortedColumns.Add("SourceDescription", false, kbUISettingsAllowGroupBySortingChange);
        }

        /// <summary>
        /// The empty-GUID value means no filter; any other value keeps only rows whose SourceTypeID
        /// equals the selected Id.
        /// </summary>
        private void cboFilter_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            if (cboFilter.SelectedValue.ToString() == Guid.Empty.ToString())
            {
                ultraGrid1.DisplayLayout.Bands[0].ColumnFilters["SourceTypeID"].FilterConditions.Clear();
            }
            else
            {
                ultraGrid1.DisplayLayout.Bands[0].ColumnFilters["SourceTypeID"].FilterConditions.Clear();
                ultraGrid1.DisplayLayout.Bands[0].ColumnFilters["SourceTypeID"].FilterConditions.Add(FilterComparisionOperator.Equals, cboFilter.SelectedValue);
            }
            // The selection is cleared because selected rows may now be hidden by the filter.
            ultraGrid1.Selected.Rows.Clear();
        }

        /// <summary>
        /// Opens the AvailableAlerts dialog modally and saves the chosen alerts only when it
        /// returns Yes with at least one selection. The presenter fills errors by reference, one
        /// line per duplicate: one error gives "Duplicate Alert" with a singular heading, and three
        /// give "Duplicate Alerts" and the plural heading.
        /// </summary>
        private void btnMacAdd_Click(object sender, System.EventArgs e)
        {
            List<string> errors = new List<string>();
            String strDuplicateAlertTitle = "Duplicate Alert";
            StringBuilder strDuplicateAlerts = new StringBuilder();

            strDuplicateAlerts.Append("The following Alert was a duplicate:\n");
            AvailableAlerts oAvailableAlerts = new AvailableAlerts(mAlertTypePresenter, list, mSecurity);
            oAvailableAlerts.ShowDialog();

            //save ehr alerts
            if ((oAvailableAlerts.DialogResult == DialogResult.Yes) && (oAvailableAlerts.SelectedAlerts.Count > 0))
            {
                mPresenter.SaveAlert(oAvailableAlerts.SelectedAlerts, ref errors);

                if (errors.Count > 0)
                {
                    if (errors.Count > 1)
                    {
                        strDuplicateAlertTitle = "Duplicate Alerts";
                        strDuplicateAlerts.Clear();
                        strDuplicateAlerts.Append("The following Alerts were duplicates:\n");
                    }
                    foreach (string error in errors)
                    {
                        strDuplicateAlerts.Append(error + "\n");
                    }
                    MessageBox.Show(strDuplicateAlerts.ToString(), strDuplicateAlertTitle);
                }
            }

            // Runs whether or not anything was saved, so a cancelled dialog also resets the
            // selection.
            ResetForm();
        }

        /// <summary>
        /// Wired to the hidden Remove button; the steps match DeleteAlerts.
        /// </summary>
        private void btnDelete_Click(object sender, System.EventArgs e)
        {
            string sRemovalConfirmTitle;
            StringBuilder strRemovalConfirmMessage = new StringBuilder("Are you sure you want to remove the selected ");

            // The wording is plural only for two or more selected rows; zero or one row uses the
            // singular.
            if (ultraGrid1.Selected.Rows.Count > 1)
            {
                strRemovalConfirmMessage.Append("alerts?");
                sRemovalConfirmTitle = "Remove Patient Alerts";
            }
            else
            {
                strRemovalConfirmMessage.Append("alert?");
                sRemovalConfirmTitle = "Remove Patient Alert";
            }

            DialogResult result = System.Windows.Forms.MessageBox.Show(strRemovalConfirmMessage.ToString(), sRemovalConfirmTitle, MessageBoxButtons.YesNo);
            if (result == DialogResult.Yes)
            {
                // Rows whose AlertId is null are skipped, so the presenter receives only string
                // ids.
                List<string> alertIds = ultraGrid1.Selected.Rows.Cast<UltraGridRow>().Where(selrow => selrow.GetCellValue("AlertId") != null).Select(selrow => selrow.GetCellValue("AlertId").ToString()).ToList();

                mPresenter.DeleteAlert(alertIds);
                // Only a Yes answer resets the form; on No the selection and button states stay as
                // they were.
                ResetForm();
            }
        }

        /// <summary>
        /// Recomputes the actions from the selection: remove follows the delete permission, and
        /// acknowledge turns on as soon as one selected row is disruptive and has no acknowledging
        /// user.
        /// </summary>
        private void ultraGrid1_AfterSelectChange(object sender, AfterSelectChangeEventArgs e)
        {
            if(mSecurity.DeletePermission)
            {
                btnDelete.Enabled = true;
            }
            btnAcknowledge.Enabled = false;
            btnAcknowledgeClose.Enabled = btnAcknowledge.Enabled;
            if (ultraGrid1.Selected.Rows.Count >= 1)
            {
                for (int i = 0; i < ultraGrid1.Selected.Rows.Count; i++)
                {
                    // Example: rows A (acknowledged) and B (disruptive, no user name) are
                    // selected; A fails the test, B passes, so acknowledge is enabled and the loop
                    // stops at B.
                    if (((bool)ultraGrid1.Selected.Rows[i].GetCellValue("Disruptive_Ind")) &&
                        (ultraGrid1.Selected.Rows[i].GetCellValue("Acknowledgement_UserName").ToString() == string.Empty))
                    {
                        btnAcknowledge.Enabled = true;
                        btnAcknowledgeClose.Enabled = btnAcknowledge.Enabled;
                        SetToolbarButtonStates();
                        return;
                    }
                }
            }
            else if (ultraGrid1.Selected.Rows.Count == 0)
            {
                // With no permission or no selection, remove stays or becomes disabled.
                btnDelete.Enabled = false; 
            }
            SetToolbarButtonStates();
        }

        /// <summary>
        /// Handles Acknowledge &amp; Close by running the hidden Acknowledge button's click and
        /// then the Close button's click, in that order.
        /// </summary>
        private void btnEdit_Click(object sender, System.EventArgs e)
        {
            btnAcknowledge.PerformClick();
            btnClose.PerformClick();
        }

        private void btnClose_Click(object sender, System.EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Sends the ids of the selected rows to the presenter. Each returned error names an alert
        /// that the message says needs provider acknowledgement, with singular or plural wording by
        /// count.
        /// </summary>
        private void btnAcknowledge_Click(object sender, EventArgs e)
        {
            //acknowledge ehr alerts
            List<string> errors = new List<string>();
            String strAcknowledgeAlertTitle = "Acknowledge Alert";
            StringBuilder strAcknowledgeAlerts = new StringBuilder();

            strAcknowledgeAlerts.Append("The following Alert requires Provider acknowledgement:\n");
            List<string> alertIds = ultraGrid1.Selected.Rows.Cast<UltraGridRow>().Where(selrow => selrow.GetCellValue("AlertId") != null).Select(selrow => selrow.GetCellValue("AlertId").ToString()).ToList();
            mPresenter.AcknowledgeAlert(alertIds, ref errors);

            if (errors.Count > 0)
            {
                if (errors.Count > 1)
                {
                    strAcknowledgeAlertTitle = "Acknowledge Alerts";
                    strAcknowledgeAlerts.Clear();
                    strAcknowledgeAlerts.Append("The following Alerts require Provider acknowledgement:\n");
                }
                foreach (string error in errors)
                {
                    strAcknowledgeAlerts.Append(error + "\n");
                }
                MessageBox.Show(strAcknowledgeAlerts.ToString(), strAcknowledgeAlertTitle);
            }

            ResetForm();
        }

        /// <summary>
        /// Runs after the constructor: a disabled alerts feature closes the form silently, and a
        /// missing view permission closes it after a message.
        /// </summary>
        private void EHRAlertsView_Load(object sender, EventArgs e)
        {
            if (!mIsAlertsEnabled)
            {
                this.Visible = false;
                this.Close();
                return;
            }

            if (!mSecurity.ViewPermission)
            {
                MessageBox.Show("End user does not have view permissions.");
                this.Visible = false;
                this.Close();
                return;
            }

            //No alerts
            if (mEditMode && mSecurity.AddPermission)
            {
                // With edit rights and no alerts to show, the add dialog opens at once; when PM
                // alerts are shown, both lists must be empty.
                if (false == mShowEPMAlerts)
                {
                    if (0 == list.Count)
                    {
                        AddAlerts();
                    }
                }
                else
                {
                    if ((0 == list.Count) && (0 == epmlist.Count))
                    {
                        AddAlerts();
                    }
                }
            }
        }

        /// <summary>
        /// Attached by the designer; ResetForm detaches it outside edit mode, so only edit mode
        /// opens the add dialog on a double-click.
        /// </summary>
        private void ultraGrid1_DoubleClickRow(object sender, DoubleClickRowEventArgs e)
        {
            AddAlerts();
        }

        /// <summary>
        /// The menu state is copied just before it can open, so a right-click shows items that
        /// match the current selection.
        /// </summary>
        private void ultraGrid1_MouseClick(object sender, MouseEventArgs e)
        {
            SetToolbarButtonStates();
            SetMenuItemStates();
            if (e.Button == MouseButtons.Right)
            {
                contextMenuStrip1.Show(ultraGrid1, e.Location);
            }
        }

        private void AcknowledgeMenuItem_Click(object sender, EventArgs e)
        {
            AcknowledgeAlerts();
        }

        /// <summary>
        /// Closes even if the acknowledgement reported errors, after their message box has been
        /// dismissed.
        /// </summary>
        private void AcknowledgeCloseMenuItem_Click(object sender, EventArgs e)
        {
            AcknowledgeAlerts();
            Close();
        }

        private void AddEditMenuItem_Click(object sender, EventArgs e)
        {
            AddAlerts();
        }

        private void RemoveMenuItem_Click(object sender, EventArgs e)
        {
            DeleteAlerts();
        }

        private void CloseMenuItem_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Keys are compared exactly and with their case here, unlike SetToolbarButtonStates, which
        /// upper-cases them; "Acknowledge  Close" has two spaces.
        /// </summary>
        private void ultraToolbarsManager1_ToolClick(object sender, ToolClickEventArgs e)
        {
            switch (e.Tool.Key)
            {
                case "Acknowledge":
                    AcknowledgeAlerts();
                    break;
                case "Acknowledge  Close":
                    AcknowledgeAlerts();
                    Close();
                    break;
                case "Add/Edit":
                    AddAlerts();
                    break;
                case "Remove":
                    DeleteAlerts();
                    break;
                case "Close":
                    Close();
                    break;
            }
        }

        /// <summary>
        /// Shared by the toolbar and the context menu; the steps match btnAcknowledge_Click.
        /// </summary>
        private void AcknowledgeAlerts()
        {
            //acknowledge ehr alerts
            List<string> errors = new List<string>();
            String strAcknowledgeAlertTitle = "Acknowledge Alert";
            StringBuilder strAcknowledgeAlerts = new StringBuilder();

            strAcknowledgeAlerts.Append("The following Alert requires Provider acknowledgement:\n");
            List<string> alertIds = ultraGrid1.Selected.Rows.Cast<UltraGridRow>().Where(selrow => selrow.GetCellValue("AlertId") != null).Select(selrow => selrow.GetCellValue("AlertId").ToString()).ToList();
            mPresenter.AcknowledgeAlert(alertIds, ref errors);

            if (errors.Count > 0)
            {
                if (errors.Count > 1)
                {
                    strAcknowledgeAlertTitle = "Acknowledge Alerts";
                    strAcknowledgeAlerts.Clear();
                    strAcknowledgeAlerts.Append("The following Alerts require Provider acknowledgement:\n");
                }
                foreach (string error in errors)
                {
                    strAcknowledgeAlerts.Append(error + "\n");
                }
                MessageBox.Show(strAcknowledgeAlerts.ToString(), strAcknowledgeAlertTitle);
            }
            ResetForm();
        }

        /// <summary>
        /// Shared by the toolbar and the context menu; the steps match btnDelete_Click, and a No
        /// answer leaves the form unchanged.
        /// </summary>
        private void DeleteAlerts()
        {
            string sRemovalConfirmTitle;
            StringBuilder strRemovalConfirmMessage = new StringBuilder("Are you sure you want to remove the selected ");

            if (ultraGrid1.Selected.Rows.Count > 1)
            {
                strRemovalConfirmMessage.Append("alerts?");
                sRemovalConfirmTitle = "Remove Patient Alerts";
            }
            else
            {
                strRemovalConfirmMessage.Append("alert?");
                sRemovalConfirmTitle = "Remove Patient Alert";
            }

            DialogResult result = System.Windows.Forms.MessageBox.Show(strRemovalConfirmMessage.ToString(), sRemovalConfirmTitle, MessageBoxButtons.YesNo);
            if (result == DialogResult.Yes)
            {
                List<string> alertIds = ultraGrid1.Selected.Rows.Cast<UltraGridRow>().Where(selrow => selrow.GetCellValue("AlertId") != null).Select(selrow => selrow.GetCellValue("AlertId").ToString()).ToList();

                mPresenter.DeleteAlert(alertIds);
                ResetForm();
            }
        }

        /// <summary>
        /// Requires view permission and then any one of add, update or delete permission; without
        /// the second it returns silently, with no message and no reset.
        /// </summary>
        private void AddAlerts()
        {
            if (false == mSecurity.ViewPermission)
            {
                MessageBox.Show("End user does not have view permissions.");
                return;
            }

            if ((mSecurity.AddPermission) | (mSecurity.UpdatePermission) | (mSecurity.DeletePermission))
            {
                List<string> errors = new List<string>();
                String strDuplicateAlertTitle = "Duplicate Alert";
                StringBuilder strDuplicateAlerts = new StringBuilder();

                strDuplicateAlerts.Append("The following Alert was a duplicate:\n");
                AvailableAlerts oAvailableAlerts = new AvailableAlerts(mAlertTypePresenter, list, mSecurity);
                oAvailableAlerts.ShowDialog();

                //save ehr alerts
                if ((oAvailableAlerts.DialogResult == DialogResult.Yes) && (oAvailableAlerts.SelectedAlerts.Count > 0))
                {
                    mPresenter.SaveAlert(oAvailableAlerts.SelectedAlerts, ref errors);

                    if (errors.Count > 0)
                    {
                        if (errors.Count > 1)
                        {
                            strDuplicateAlertTitle = "Duplicate Alerts";
                            strDuplicateAlerts.Clear();
                            strDuplicateAlerts.Append("The following Alerts were duplicates:\n");
                        }
                        foreach (string error in errors)
                        {
                            strDuplicateAlerts.Append(error + "\n");
                        }
                        MessageBox.Show(strDuplicateAlerts.ToString(), strDuplicateAlertTitle);
                    }
                }
                // Runs after the dialog whatever its result, so the grid, sort and actions are
                // refreshed after a save or a cancel.
                ResetForm();
            }
        }
    }
}
