/*
 * Shows a checkbox list of category descriptions keyed by cat_id and lets the caller read back
 * which ones are checked. The categories are queried once, in the constructor. Setting
 * SelectedCategories checks the items whose keys match the given ids. Reading it rebuilds the list
 * from the current check states, so the getter reflects the user's edits. FormSettings applies
 * saved layout values when assigned and reads them back from the form, and the closing handler
 * also captures them into the local copy.
 */
namespace GalraNo.Interfaces.QueueManager.UI.Matching
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data;
    using System.Text;
    using System.Windows.Forms;
    using Infragistics.Win.Misc;
    using LocalUserSettings;
    using Core;
    using Data;
    using Contracts.IREM;
    using GalraNo.Core;
    using GalraNo.Data;

    /// <summary>
    /// OK and Cancel carry DialogResult values and are the form's Accept and Cancel buttons, so
    /// Enter and Escape also close the dialog with those results.
    /// </summary>
    public class MatchCategoryForm : Form
    {
        #region Declarations

        private IContainer components;
        /// <summary>
        /// The list of selected categories to be returned
        /// </summary>
        private List<Category> selectedCategories = new List<Category>();
        // Local copy of the user's form settings.
        private FormSetting formSettings = new FormSetting();

        #endregion

        #region Constructor

        /// <summary>
        /// InitializeComponent must run first, because FillControl adds items to the list view that
        /// it creates.
        /// </summary>
        public MatchCategoryForm()
        {
            this.InitializeComponent();
            this.FillControl();
        }

        #endregion Constructor

        #region Private Methods

        private void FillControl()
        {
            DataTable categoriesTable = this.QueryCategoriesFromDatabase();
            this.FillListViewFromDataTable(categoriesTable);
        }

        private DataTable QueryCategoriesFromDatabase()
        {
            var queryTextBuilder = new StringBuilder();
            // The trailing spaces keep the appended clauses apart. Rows whose delete_ind is 'Y'
            // are excluded, and under standard SQL comparison rules so are rows whose delete_ind
            // is NULL; the rest are sorted by description.
            queryTextBuilder.Append("SELECT cat_id, cat_desc FROM view_categories_mstr ");
            queryTextBuilder.Append("WHERE delete_ind != 'Y' ");
            queryTextBuilder.Append("ORDER BY cat_desc ASC");

            // The client is disposed when the method returns, and callers only work with the
            // returned DataTable.
            using (var databaseClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var parametersTable = new SmartDataTable(queryTextBuilder.ToString(), databaseClient);
                return parametersTable.DataTable;
            }
        }

        private void FillListViewFromDataTable(DataTable categoriesTable)
        {
            // Clear any list items from the list view control. This method can be called at anytime to repopulate an already
            // initialized list view control with updated info from the database.
            this.categoryListView.Items.Clear();
            string categoryDescription;
            string categoryId;
            // For each category loaded from the database, create a new list view item with the category description
            // and category id and assign these items to the list view control for display.
            foreach (DataRow row in categoriesTable.Rows)
            {
                categoryDescription = row["cat_desc"].ToString();
                // Only the description is trimmed, so "Lab   " is shown as "Lab", while cat_id is
                // kept exactly as its text for the key comparisons.
                categoryDescription = categoryDescription.Trim();
                categoryId = row["cat_id"].ToString();

                // The cat_id becomes the item key, which CheckSelected and GetSelected both match
                // against.
                this.categoryListView.Items.Add(categoryId, categoryDescription);
            }
        }

        /// <summary>
        /// Clearing every check first stops items from an earlier selection from staying checked.
        /// Each category then checks the first item whose key equals its Id, and ids with no
        /// matching item are ignored.
        /// </summary>
        private void CheckSelected()
        {
            // Uncheck all categories
            this.categoryListView.Items.SetCheckState(CheckState.Unchecked);
            // Look at the selected categories retrieved from the database or passed into the form on initialization
            // and check the appropriate boxes.
            foreach (Category category in this.selectedCategories)
            {
                // For each listed category in the local list, look at the listview IDs and if they match the local Id,
                // check the check box!
                foreach (var item in this.categoryListView.Items)
                {
                    // The match is exact, so an Id of "12" checks the item added with cat_id "12",
                    // but " 12" matches nothing.
                    if (item.Key == category.Id)
                    {
                        item.CheckState = CheckState.Checked;
                        break;
                    }
                }
            }
        }

        // Find the checked categories and use them to set this form's SelectedCategories property.
        private void GetSelected()
        {
            // A new list is assigned rather than the old one cleared, so a list given to or
            // returned from SelectedCategories earlier is left unchanged.
            this.selectedCategories = new List<Category>();
            // Search through the list view items collection and if any of them are checked, create a new category based on the selected items
            // and add it to the list of SelectedCategories.
            foreach (var item in this.categoryListView.Items)
            {
                if (item.CheckState == CheckState.Checked)
                    this.selectedCategories.Add(new Category(item.Key, (string)item.Value));
            }
        }

        /// <summary>
        /// Handle event fired when the form is closed.
        /// 
        /// Update from variable values.
        /// </summary>
        private void MatchCategoryForm_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Captures the form's state when it closes, so the local copy holds the closing
            // layout.
            this.formSettings.Load(this);
        }

        #endregion

        #region Properties

        public List<Category> SelectedCategories
        {
            get
            {
                // Every read rebuilds the list from the check states, which replaces any list
                // given to the setter.
                this.GetSelected();
                return this.selectedCategories;
            }
            set
            {
                // Only the ids that are present in the list view end up checked.
                this.selectedCategories = value;
                this.CheckSelected();
            }
        }

        /// <summary>
        /// User specific values for form.
        /// </summary>
        public FormSetting FormSettings
        {
            get
            {
                // The settings are refreshed from the form on every read, so they reflect its
                // current state.
                this.formSettings.Load(this);
                return this.formSettings;
            }
            set
            {
                this.formSettings = value;
                // The assigned values are pushed onto the form straight away.
                this.formSettings.Apply(this);
            }
        }

        #endregion

        #region Infragistics generated code

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The infragistics generated code.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new ComponentResourceManager(typeof(MatchCategoryForm));
            this.cancelButton = new UltraButton();
            this.okButton = new UltraButton();
            this.categoryListView = new Infragistics.Win.UltraWinListView.UltraListView();
            this.messageLabel = new Infragistics.Win.Misc.UltraLabel();
            this.ultraPictureBox1 = new Infragistics.Win.UltraWinEditors.UltraPictureBox();
            ((System.ComponentModel.ISupportInitialize)(this.categoryListView)).BeginInit();
            this.SuspendLayout();
            // 
            // cancelButton
            // 
            this.cancelButton.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            this.cancelButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton;
            this.cancelButton.DialogResult = DialogResult.Cancel;
            this.cancelButton.Location = new System.Drawing.Point(235, 350);
            this.cancelButton.Name = "cancelButton";
            this.cancelButton.Size = new System.Drawing.Size(77, 28);
            this.cancelButton.TabIndex = 2;
            this.cancelButton.Text = "Cancel";
            // 
            // okButton
            // 
            this.okButton.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            this.okButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton;
            this.okButton.DialogResult = DialogResult.OK;
            this.okButton.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.okButton.Location = new System.Drawing.Point(152, 350);
            this.okButton.Name = "okButton";
            this.okButton.Size = new System.Drawing.Size(77, 28);
            this.okButton.TabIndex = 1;
            this.okButton.Text = "OK";
            // 
            // categoryListView
            // 
            this.categoryListView.Anchor = ((AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Bottom) 
            | AnchorStyles.Left) 
            | AnchorStyles.Right)); this.categoryListView.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.categoryListView.ItemSettings.AllowEdit = Infragistics.Win.DefaultableBoolean.False;
            this.categoryListView.Location = new System.Drawing.Point(12, 95);
            this.categoryListView.Name = "categoryListView";
            this.categoryListView.Size = new System.Drawing.Size(300, 249);
            this.categoryListView.TabIndex = 0;
            this.categoryListView.Text = "categoryListView";
            this.categoryListView.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.List;
            this.categoryListView.ViewSettingsList.CheckBoxStyle = Infragistics.Win.UltraWinListView.CheckBoxStyle.CheckBox;
            this.categoryListView.ViewSettingsList.ImageSize = new System.Drawing.Size(0, 0);
            this.categoryListView.ViewSettingsList.MultiColumn = false;
            // 
            // messageLabel
            // 
            this.messageLabel.Anchor = ((AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Left) 
            | AnchorStyles.Right))); this.messageLabel.Font = new System.Drawing.Font("Century Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.messageLabel.Location = new System.Drawing.Point(83, 34);
            this.messageLabel.Margin = new System.Windows.Forms.Padding(4);
            this.messageLabel.Name = "messageLabel";
            this.messageLabel.Size = new System.Drawing.Size(229, 41);
            this.messageLabel.TabIndex = 11;
            this.messageLabel.Text = "Match Category";
            // 
            // ultraPictureBox1
            // 
            this.ultraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty;
            this.ultraPictureBox1.Image = ((object)(resources.GetObject("ultraPictureBox1.Image")));
            this.ultraPictureBox1.Location = new System.Drawing.Point(13, 12);
            this.ultraPictureBox1.Margin = new System.Windows.Forms.Padding(4);
            this.ultraPictureBox1.Name = "ultraPictureBox1";
            this.ultraPictureBox1.Size = new System.Drawing.Size(62, 62);
            this.ultraPictureBox1.TabIndex = 10;
            // 
            // MatchCategoryForm
            // 
            this.AcceptButton = this.okButton;
            this.AutoScaleMode = AutoScaleMode.Inherit;
            this.CancelButton = this.cancelButton;
            this.ClientSize = new System.Drawing.Size(324, 390);
            this.Controls.Add(this.messageLabel);
            this.Controls.Add(this.ultraPictureBox1);
            this.Controls.Add(this.categoryListView);
            this.Controls.Add(this.cancelButton);
            this.Controls.Add(this.okButton);
            this.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(336, 234);
            this.Name = "MatchCategoryForm";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Match Category";
            this.FormClosed += new FormClosedEventHandler(this.MatchCategoryForm_FormClosed);
            ((System.ComponentModel.ISupportInitialize)(this.categoryListView)).EndInit();
            this.ResumeLayout(false);

        }
        private UltraButton cancelButton;
        private UltraButton okButton;
        private Infragistics.Win.UltraWinListView.UltraListView categoryListView;
        private Infragistics.Win.Misc.UltraLabel messageLabel;
        private Infragistics.Win.UltraWinEditors.UltraPictureBox ultraPictureBox1;

        #endregion Infragistics generated code
    }
}
