/*
 * Shows a modal dialog that lists the tests of one lab order, read from the database, and lets the
 * user pick one test or choose auto-generate. LabOrderedTestFormInput creates the form with the
 * order number, applies the layout settings and shows it modally. It then turns the dialog result
 * and the form's SelectedTestId and SelectedUftNum into a Matched, Cancelled or Error result.
 * Inside the form, Load runs the query and fills the list, and activating an item enables OK. OK,
 * or a double-click, copies the active item's sub-item values into fields, which the caller reads
 * after the dialog closes. Layout settings are applied when FormSettings is set and are read back
 * into the same object when the form closes.
 */
using System;
using System.Data;
using System.Text;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Core.Data;
using GalraNo.Core.Logging;
using static GalraNo.Core.InstanceMgr;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.LocalUserSettings;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinListView;
using Size = System.Drawing.Size;

namespace GalraNo.Interfaces.QueueManager.UI.Matching
{
    public class MatchLabOrderedTestForm : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components;
        private Infragistics.Win.UltraWinEditors.UltraPictureBox ultraPictureBox;
        private Infragistics.Win.Misc.UltraLabel messageLabel;
        private Infragistics.Win.Misc.UltraButton cancelButton;
        private Infragistics.Win.Misc.UltraButton okButton;
        private Infragistics.Win.Misc.UltraButton autoGenerateButton;
        private Infragistics.Win.UltraWinListView.UltraListView labTestsListView;

        /// <summary>
        /// Stays empty with the parameterless constructor, so PopulateData skips the query and the
        /// list opens empty.
        /// </summary>
        private string m_OrderNum = string.Empty;
        /// <summary>
        /// These two hold the user's choice. They stay empty until OK is pressed with a selection
        /// or auto-generate is chosen, so a cancelled dialog leaves them empty.
        /// </summary>
        private string m_UftNum = string.Empty;
        private string m_OrderTestId = string.Empty;
        /// <summary>
        /// Used as it is if the FormSettings setter is never called. FormClosed still loads the
        /// final layout into it.
        /// </summary>
        private FormSetting m_FormSettings = new FormSetting();

        public MatchLabOrderedTestForm()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Chains to the parameterless constructor so the controls exist before the order number is
        /// stored. The number is not used until the Load event runs.
        /// </summary>
        public MatchLabOrderedTestForm(string orderNum) : this()
        {
            m_OrderNum = orderNum;
        }

        /// <summary>
        /// The setter keeps the caller's object rather than a copy, so the Load on close writes the
        /// final layout back into that same object.
        /// </summary>
        public FormSetting FormSettings
        {
            get
            {
                // Each read captures the form's current layout before returning the object, so the
                // caller sees the live size and position rather than the ones first applied.
                m_FormSettings.Load(this);
                return m_FormSettings;
            }
            set
            {
                m_FormSettings = value;
                m_FormSettings.Apply(this);
            }
        }

        public string SelectedUftNum
        {
            get { return m_UftNum; }
        }

        /// <summary>
        /// An empty test id is reported as the empty-GUID string, so callers get the same value
        /// whether nothing was picked or auto-generate was chosen.
        /// </summary>
        public string SelectedTestId
        {
            get
            {
                return string.IsNullOrEmpty(m_OrderTestId) ?
                         Guid.Empty.ToString() :
                         m_OrderTestId;
            }
        }

        /// <summary>
        /// OK stays disabled until an item is activated. An empty order number, or the empty-GUID
        /// string, skips the query and leaves the list empty. Errors are logged and the dialog
        /// still opens.
        /// </summary>
        private void PopulateData()
        {
            try
            {
                okButton.Enabled = false;
                if( !string.IsNullOrEmpty( m_OrderNum ) && !m_OrderNum.Equals( Guid.Empty.ToString() ) )
                {
                    using( SmartDataTable dataTable = GetTestsForLabOrder() )
                        FillListFromDataTable( dataTable );
                }
            }
            catch ( Exception e )
            {
                Logger.Error( "MatchLabOrderedTestForm.PopulateData threw exception: " + e );
            }
        }

        /// <summary>
        /// Tests with no cross-reference row get an empty uft_num. The sort is on text, so "10"
        /// comes before "9". The inner join drops tests whose order is not in lab_nor.
        /// </summary>
        private readonly string labTestsSQL = "SELECT ISNULL(CONVERT(varchar, x.int_id), '') uft_num, t.order_test_id, t.test_code_id, t.test_code_text FROM Lab_Order_Tests t INNER JOIN lab_nor l ON t.order_num = l.order_num LEFT OUTER JOIN intrf_lab_order_tests_g_xref x ON t.order_test_id = x.guid_id WHERE t.order_num = @OrderNum ORDER BY uft_num";

        private SmartDataTable GetTestsForLabOrder()
        {
            // The table is built inside the using block, so the client is still open while it is
            // created and is disposed as soon as this returns.
            using( DatabaseClient client = new DatabaseClient( ProcessInstance ) )
                return new SmartDataTable( labTestsSQL, client, Concurrency.None, new SmartParam( "@OrderNum", m_OrderNum ) );
        }

        private void FillListFromDataTable( SmartDataTable dataTable )
        {
            // Clearing first keeps a repeated load from duplicating items.
            labTestsListView.Items.Clear();
            // An empty result adds no items, so no item can be activated and OK stays disabled.
            for( int i = 0; i < dataTable.Count; i++ )
            {
                SmartRow row = dataTable[ i ];
                AddListViewItemFromSmartRow( row );
            }
        }

        /// <summary>
        /// Add item to list for given row
        /// </summary>
        /// <param name="row">Source data</param>
        private void AddListViewItemFromSmartRow( SmartRow row )
        {
            try
            {
                // The SQL wraps uft_num in ISNULL, so a test with no cross-reference row yields an
                // empty string here rather than a null.
                string uftNum = row[ "uft_num" ].GetString();
                string testId = row[ "order_test_id" ].GetString();
                string codeId = row[ "test_code_id" ].GetString();
                string codeText = row[ "test_code_text" ].GetString();
                // The sub-item values must follow the SubItemColumns order (test_code_text,
                // uft_num, order_test_id), because okButton_Click reads them back by key.
                UltraListViewItem item = new UltraListViewItem( codeId, new object[] { codeText, uftNum, testId } );
                labTestsListView.Items.Add( item );
            }
            catch ( Exception e )
            {
                // A bad row is logged and skipped, and the remaining rows are still added.
                Logger.Error( "MatchLabOrderedTestForm.AddListViewItemFromSmartRow threw exception: " + e );
            }
        }

        private void MatchLabOrderedTestForm_Load( object sender, EventArgs e )
        {
            try
            {
                // The chained assignment sets the form's cursor and the list's cursor to the same
                // value.
                Cursor = labTestsListView.Cursor = Cursors.WaitCursor;
                PopulateData();
            }
            finally
            {
                // Runs in finally so both cursors are restored even if loading throws.
                Cursor = labTestsListView.Cursor = Cursors.Default;
            }
        }

        private void MatchLabOrderedTestForm_FormClosed( object sender, FormClosedEventArgs e )
        {
            m_FormSettings.Load( this );
        }

        private void autoGenerateButton_Click( object sender, EventArgs e )
        {
            // An empty uft number together with the empty-GUID test id is the auto-generate signal
            // passed back to the caller.
            m_UftNum = string.Empty;
            m_OrderTestId = Guid.Empty.ToString();
            DialogResult = DialogResult.OK;
            Close();
        }

        private void okButton_Click( object sender, EventArgs e )
        {
            // The button's DialogResult is OK, so the form closes after this handler runs. With no
            // selection, the earlier values are kept.
            if( labTestsListView.SelectedItems.Count > 0 )
            {
                // The values are read by the sub-item column keys set in InitializeComponent. For
                // example, picking a row whose Test Identifier shows 12 sets m_UftNum to "12".
                m_UftNum = labTestsListView.ActiveItem.SubItems[ "uft_num" ].Value.ToString();
                m_OrderTestId = labTestsListView.ActiveItem.SubItems[ "order_test_id" ].Value.ToString();
            }
        }

        private void labTestsListView_ItemActivated( object sender, ItemActivatedEventArgs e )
        {
            // Nothing disables OK again once an item has been activated.
            okButton.Enabled = true;
        }

        private void labTestsListView_ItemDoubleClick( object sender, ItemDoubleClickEventArgs e )
        {
            // A double-click is not a button click, so the values are read through the OK handler
            // and the dialog is closed here.
            okButton_Click( sender, EventArgs.Empty );
            DialogResult = DialogResult.OK;
            Close();
        }

        protected override void Dispose( bool disposing )
        {
            // components is disposed only when disposing is true and it is non-null. The base
            // Dispose runs in both cases.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }

        /// <summary>
        /// okButton has DialogResult OK and starts disabled. AcceptButton makes Enter press OK, and
        /// CancelButton makes Escape close with Cancel. The order_test_id column is hidden in the
        /// details view but still holds the value that OK reads back.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MatchLabOrderedTestForm));
            Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn ultraListViewSubItemColumn1 = new Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("test_code_text");
            Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn ultraListViewSubItemColumn2 = new Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("uft_num");
            Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn ultraListViewSubItemColumn3 = new Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("order_test_id");
            this.ultraPictureBox = new Infragistics.Win.UltraWinEditors.UltraPictureBox();
            this.messageLabel = new Infragistics.Win.Misc.UltraLabel();
            this.cancelButton = new Infragistics.Win.Misc.UltraButton();
            this.okButton = new Infragistics.Win.Misc.UltraButton();
            this.autoGenerateButton = new Infragistics.Win.Misc.UltraButton();
            this.labTestsListView = new Infragistics.Win.UltraWinListView.UltraListView();
            ((System.ComponentModel.ISupportInitialize)(this.labTestsListView)).BeginInit();
            this.SuspendLayout();
            // 
            // ultraPictureBox
            // 
            this.ultraPictureBox.BorderShadowColor = System.Drawing.Color.Empty;
            this.ultraPictureBox.Image = ((object)(resources.GetObject("ultraPictureBox.Image")));
            this.ultraPictureBox.Location = new System.Drawing.Point(19, 13);
            this.ultraPictureBox.Margin = new System.Windows.Forms.Padding(4);
            this.ultraPictureBox.Name = "ultraPictureBox";
            this.ultraPictureBox.Size = new System.Drawing.Size(62, 62);
            this.ultraPictureBox.TabIndex = 6;
            // 
            // messageLabel
            // 
            this.messageLabel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.messageLabel.Font = new System.Drawing.Font("Century Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.messageLabel.Location = new System.Drawing.Point(89, 33);
            this.messageLabel.Margin = new System.Windows.Forms.Padding(4);
            this.messageLabel.Name = "messageLabel";
            this.messageLabel.Size = new System.Drawing.Size(422, 41);
            this.messageLabel.TabIndex = 7;
            this.messageLabel.Text = "Match Ordered Lab Test Identifier";
            // 
            // cancelButton
            // 
            this.cancelButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cancelButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton;
            this.cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cancelButton.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cancelButton.Location = new System.Drawing.Point(435, 282);
            this.cancelButton.Name = "cancelButton";
            this.cancelButton.Size = new System.Drawing.Size(77, 28);
            this.cancelButton.TabIndex = 5;
            this.cancelButton.Text = "Cancel";
            // 
            // okButton
            // 
            this.okButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.okButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton;
            this.okButton.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.okButton.Enabled = false;
            this.okButton.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.okButton.Location = new System.Drawing.Point(352, 282);
            this.okButton.Name = "okButton";
            this.okButton.Size = new System.Drawing.Size(77, 28);
            this.okButton.TabIndex = 4;
            this.okButton.Text = "OK";
            this.okButton.Click += new System.EventHandler(this.okButton_Click);
            // 
            // autoGenerateButton
            // 
            this.autoGenerateButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.autoGenerateButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton;
            this.autoGenerateButton.Font = new System.Drawing.Font("Century Gothic", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.autoGenerateButton.Location = new System.Drawing.Point(375, 81);
            this.autoGenerateButton.Name = "autoGenerateButton";
            this.autoGenerateButton.Size = new System.Drawing.Size(136, 28);
            this.autoGenerateButton.TabIndex = 2;
            this.autoGenerateButton.Text = "Set to Auto-Generate";
            this.autoGenerateButton.Click += new System.EventHandler(this.autoGenerateButton_Click);
            // 
            // labTestsListView
            // 
            this.labTestsListView.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.labTestsListView.ItemSettings.AllowEdit = Infragistics.Win.DefaultableBoolean.False;
            this.labTestsListView.ItemSettings.HideSelection = false;
            this.labTestsListView.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.Single;
            this.labTestsListView.Location = new System.Drawing.Point(15, 128);
            this.labTestsListView.MainColumn.AutoSizeMode = Infragistics.Win.UltraWinListView.ColumnAutoSizeMode.AllItems;
            this.labTestsListView.MainColumn.DataType = typeof(string);
            this.labTestsListView.MainColumn.Key = "test_code";
            this.labTestsListView.MainColumn.ShowSortIndicators = Infragistics.Win.DefaultableBoolean.True;
            this.labTestsListView.MainColumn.Text = "Test Code";
            this.labTestsListView.MainColumn.VisiblePositionInDetailsView = 0;
            this.labTestsListView.MainColumn.Width = 100;
            this.labTestsListView.Name = "labTestsListView";
            this.labTestsListView.Size = new System.Drawing.Size(497, 148);
            ultraListViewSubItemColumn1.AutoSizeMode = Infragistics.Win.UltraWinListView.ColumnAutoSizeMode.AllItems;
            ultraListViewSubItemColumn1.Key = "test_code_text";
            ultraListViewSubItemColumn1.Text = "Test Description";
            ultraListViewSubItemColumn1.VisibleInDetailsView = Infragistics.Win.DefaultableBoolean.True;
            ultraListViewSubItemColumn1.VisiblePositionInDetailsView = 1;
            ultraListViewSubItemColumn1.Width = 300;
            ultraListViewSubItemColumn2.AutoSizeMode = Infragistics.Win.UltraWinListView.ColumnAutoSizeMode.AllItems;
            ultraListViewSubItemColumn2.Key = "uft_num";
            ultraListViewSubItemColumn2.Text = "Test Identifier";
            ultraListViewSubItemColumn2.VisibleInDetailsView = Infragistics.Win.DefaultableBoolean.True;
            ultraListViewSubItemColumn2.VisiblePositionInDetailsView = 2;
            ultraListViewSubItemColumn3.Key = "order_test_id";
            ultraListViewSubItemColumn3.Text = "Ordered Test ID";
            ultraListViewSubItemColumn3.VisibleInDetailsView = Infragistics.Win.DefaultableBoolean.False;
            this.labTestsListView.SubItemColumns.AddRange(new Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn[] {
            ultraListViewSubItemColumn1,
            ultraListViewSubItemColumn2,
            ultraListViewSubItemColumn3});
            this.labTestsListView.TabIndex = 3;
            this.labTestsListView.Text = "Lab Tests";
            this.labTestsListView.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details;
            this.labTestsListView.ViewSettingsDetails.FullRowSelect = true;
            this.labTestsListView.ViewSettingsDetails.ImageSize = new System.Drawing.Size(0, 0);
            this.labTestsListView.ViewSettingsList.ImageSize = new System.Drawing.Size(0, 0);
            this.labTestsListView.ViewSettingsList.MultiColumn = false;
            this.labTestsListView.ItemActivated += new Infragistics.Win.UltraWinListView.ItemActivatedEventHandler(this.labTestsListView_ItemActivated);
            this.labTestsListView.ItemDoubleClick += new Infragistics.Win.UltraWinListView.ItemDoubleClickEventHandler(this.labTestsListView_ItemDoubleClick);
            // 
            // MatchLabOrderedTestForm
            // 
            this.AcceptButton = this.okButton;
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.CancelButton = this.cancelButton;
            this.ClientSize = new System.Drawing.Size(524, 322);
            this.Controls.Add(this.labTestsListView);
            this.Controls.Add(this.autoGenerateButton);
            this.Controls.Add(this.cancelButton);
            this.Controls.Add(this.okButton);
            this.Controls.Add(this.messageLabel);
            this.Controls.Add(this.ultraPictureBox);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(415, 278);
            this.Name = "MatchLabOrderedTestForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Match Lab Test";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.MatchLabOrderedTestForm_FormClosed);
            this.Load += new System.EventHandler(this.MatchLabOrderedTestForm_Load);
            ((System.ComponentModel.ISupportInitialize)(this.labTestsListView)).EndInit();
            this.ResumeLayout(false);
        }
    }


    /// <summary>
    /// Each call shows a new dialog for one order number and reports the outcome as a
    /// LabOrderedTestInputResult rather than a DialogResult.
    /// </summary>
    public class LabOrderedTestFormInput : ILabOrderedTestInput
    {
        private readonly Contracts.Permissions.IUser user;
        private readonly FormSetting formSetting;

        public LabOrderedTestFormInput( Contracts.Permissions.IUser user, FormSetting formSetting )
        {
            this.user = user;
            this.formSetting = formSetting;
        }

        public LabOrderedTestInputResult GetLabOrderedTestInput( string labOrderNumber )
        {
            try
            {
                MatchLabOrderedTestForm matchLabOrderedTestForm = new MatchLabOrderedTestForm( labOrderNumber );
                // Setting this applies the saved layout before the dialog is shown. The same
                // object receives the final layout when the form closes.
                matchLabOrderedTestForm.FormSettings = formSetting;
                // Any result other than OK, including closing the window, is reported as
                // Cancelled.
                if ( matchLabOrderedTestForm.ShowDialog() != DialogResult.OK )
                {
                    return new LabOrderedTestInputResult { Type = MatchInputType.Cancelled };
                }
                // After auto-generate, NgOrderedTestId is the empty-GUID string
                // "00000000-0000-0000-0000-000000000000" and UserFriendlyTestId is empty, but the
                // result type is still Matched.
                LabResults.LabOrderedTestWrapper selectedLabOrderedTestWrapper = new LabResults.LabOrderedTestWrapper
                {
                    NgOrderedTestId = matchLabOrderedTestForm.SelectedTestId,
                    UserFriendlyTestId = matchLabOrderedTestForm.SelectedUftNum
                };
                return new LabOrderedTestInputResult { Type = MatchInputType.Matched, Input = selectedLabOrderedTestWrapper };
            }
            catch ( Exception e )
            {
                // The full exception text is returned instead of being thrown, so the caller
                // decides how to show it.
                return new LabOrderedTestInputResult { Type = MatchInputType.Error, Error = e.ToString() };
            }
        }
    }
}
