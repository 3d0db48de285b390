/*
 * Edits the appointment routing tree for the current practice and tracks whether it has unsaved
 * changes. On load the form builds the tree from a client database connection and shows either the
 * user selector or a placeholder panel. Selecting a tree node swaps between those two panels
 * according to which child node types the node accepts. The tree raises DirtyStateChanged, and
 * SetDirty copies its flag into the save button, the warning label and the status text. Save is
 * reached from the toolbar, the menu or the close prompt, and it clears the dirty state only if
 * the tree's write did not throw.
 */
using System;
using System.Windows.Forms;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Communications;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.UI
{
	internal class frmRoutingListsAppts : FormBase
	{
        /// <summary>
        /// Mirrors the tree's IsDirty flag and is set only through SetDirty, so the save button,
        /// label and status text stay in step with it.
        /// </summary>
        private bool m_Dirty;

        public frmRoutingListsAppts()
		{
			InitializeComponent();
		}

        /// <summary>
        /// When changes are pending, the user is asked before closing. Choosing save keeps the form
        /// open if Save fails, and choosing to remain open always cancels. Any other choice lets
        /// the close go ahead without saving.
        /// </summary>
        protected override void OnClosing(System.ComponentModel.CancelEventArgs e)
        {
            if (m_Dirty)
            {
                switch (WarnClosingWhileDirty())
                {
                    case UnsavedChangesOptions.SaveAndClose:
                        e.Cancel = !Save();
                        break;

                    case UnsavedChangesOptions.RemainOpen:
                        e.Cancel = true;
                        break;
                }
            }

            base.OnClosing(e);
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            
            // Skips loading data when the form is hosted in the designer.
            if (DesignMode)
            {
                return;
            }

            Icon = GalraNo.GaldaRel.UI.Properties.Resources.icoMessageRouting;

            // The connection lives only while the tree is constructed and is disposed before the
            // count check below.
            using (ClientDatabaseConnection cnn = new ClientDatabaseConnection())
            {
                m_ocxApptRoutingTree.Data = new GaldaRelRoutingTree(cnn, Session.CurrentPractice.Id, MessageCategories.Appointment);
            }

            // An empty tree leaves nothing to select, so the placeholder panel fills the right
            // pane instead of the user selector.
            if (m_ocxApptRoutingTree.Data.Count == 0)
            {
                m_ocxSelectUsers.Visible = false;
                m_ocxNothingSelected.Visible = true;
                m_ocxNothingSelected.Dock = DockStyle.Fill;
            }
            else
            {
                m_ocxSelectUsers.Visible = true;
                m_ocxNothingSelected.Visible = false;
            }
        }

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            // The status starts as ready once the form is visible, and SetDirty replaces it later.
            m_lblStatus.Text = m_sReady.Value;
        }

        /// <summary>
        /// Applies one dirty value to the flag, the save button, the warning label and the status
        /// text. False always shows the changes-saved text, including when the tree itself reports
        /// a return to clean.
        /// </summary>
        private void SetDirty(bool value)
        {
            m_Dirty = value;
            m_btnSave.Enabled = value;
            m_lblYouHaveUnsavedChanges.Visible = value;

            if (value)
            {
                m_lblStatus.Text = m_sUnsavedChanges.Value;
            }
            else
            {
                m_lblStatus.Text = m_sChangesSaved.Value;
            }
        }

        /// <summary>
        /// Returns true only if the tree saved without throwing, and OnClosing uses that result to
        /// decide whether to cancel the close. The form is disabled with a wait cursor during the
        /// write, and the finally block restores both on either path.
        /// </summary>
        private bool Save()
        {
            try
            {
                Enabled = false;
                Cursor = Cursors.WaitCursor;

                m_ocxApptRoutingTree.Save();
                SetDirty(false);
                return true;
            }
            catch (Exception exc)
            {
                // Forces the exception handler to show its UI for this one error, then puts back
                // the previous global ShowGUI setting.
                bool save = GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = save;
                return false;
            }
            finally
            {
                Cursor = Cursors.Default;
                Enabled = true;
            }
        }

        private void m_btnSave_Click(object sender, EventArgs e)
        {
            Save();
        }

        private void m_mnuSave_Click(object sender, EventArgs e)
        {
            Save();
        }

        /// <summary>
        /// Shows the user selector only when the selected node can take a provider, security or
        /// delegate child. With any other node, or with no selection, the placeholder fills the
        /// pane.
        /// </summary>
        private void m_ocxApptRoutingTree_SelectedItemChanged(object sender, EventArgs e)
        {
            bool allow;
            
            if (m_ocxApptRoutingTree.SelectedItem == null)
            {
                allow = false;
            }
            else
            {
                allow = m_ocxApptRoutingTree.SelectedItem.AcceptsChildNodeType(GaldaRelRoutingNodeTypes.Provider);
                allow = allow | m_ocxApptRoutingTree.SelectedItem.AcceptsChildNodeType(GaldaRelRoutingNodeTypes.Security);
                allow = allow | m_ocxApptRoutingTree.SelectedItem.AcceptsChildNodeType(GaldaRelRoutingNodeTypes.Delegate);
            }

            if (allow)
            {
                m_ocxSelectUsers.Dock = DockStyle.Fill;
                m_ocxSelectUsers.Visible = true;
                m_ocxNothingSelected.Visible = false;
            }
            else
            {
                m_ocxSelectUsers.Visible = false;
                m_ocxNothingSelected.Dock = DockStyle.Fill;
                m_ocxNothingSelected.Visible = true;
            }
        }

        private void m_ocxApptRoutingTree_DirtyStateChanged(object sender, EventArgs e)
        {
            SetDirty(m_ocxApptRoutingTree.IsDirty);
        }

        private void m_btnAddProviders_Click(object sender, EventArgs e)
        {
            m_ocxApptRoutingTree.AddProviders();
        }

        private void m_mnuExpandAll_Click(object sender, EventArgs e)
        {
            m_ocxApptRoutingTree.ExpandAll();
        }

        private void m_mnuCollapseAll_Click(object sender, EventArgs e)
        {
            m_ocxApptRoutingTree.CollapseAll();
        }

        private void exitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Calls the tree's SaveAll directly, without the wait cursor, error handling or dirty
        /// reset that Save applies.
        /// </summary>
        private void toolStripMenuItem1_Click(object sender, EventArgs e)
        {
            m_ocxApptRoutingTree.SaveAll();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
		
		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.m_ocxSelectUsers = new ocxSelectUsers();
            this.m_ToolStripContainer = new System.Windows.Forms.ToolStripContainer();
            this.m_FillSplitter = new System.Windows.Forms.SplitContainer();
            this.m_ocxApptRoutingTree = new ocxApptRoutingTree();
            this.m_ocxNothingSelected = new ocxNothingSelected();
            this.m_Toolbar = new System.Windows.Forms.ToolStrip();
            this.m_btnSave = new System.Windows.Forms.ToolStripButton();
            this.m_btnAddProviders = new System.Windows.Forms.ToolStripButton();
            this.m_lblYouHaveUnsavedChanges = new System.Windows.Forms.ToolStripLabel();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.m_lblStatus = new System.Windows.Forms.ToolStripStatusLabel();
            this.m_MainMenu = new System.Windows.Forms.MenuStrip();
            this.m_mnuActions = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuSave = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuSep1 = new System.Windows.Forms.ToolStripSeparator();
            this.m_mnuExpandAll = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuCollapseAll = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem2 = new System.Windows.Forms.ToolStripSeparator();
            this.exitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.m_sReady = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sUnsavedChanges = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sChangesSaved = new GalraNo.GaldaRel.UI.LocalizableString();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxSelectUsers)).BeginInit();
            this.m_ToolStripContainer.ContentPanel.SuspendLayout();
            this.m_ToolStripContainer.TopToolStripPanel.SuspendLayout();
            this.m_ToolStripContainer.SuspendLayout();
            this.m_FillSplitter.Panel1.SuspendLayout();
            this.m_FillSplitter.Panel2.SuspendLayout();
            this.m_FillSplitter.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxApptRoutingTree)).BeginInit();
            this.m_Toolbar.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            this.m_MainMenu.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_ocxSelectUsers
            // 
            this.m_ocxSelectUsers.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ocxSelectUsers.HighlightSelections = true;
            this.m_ocxSelectUsers.Location = new System.Drawing.Point(0, 0);
            this.m_ocxSelectUsers.Margin = new System.Windows.Forms.Padding(4);
            this.m_ocxSelectUsers.Multiselect = true;
            this.m_ocxSelectUsers.Name = "m_ocxSelectUsers";
            this.m_ocxSelectUsers.Redraw = true;
            this.m_ocxSelectUsers.SecurityGroupsExpanded = true;
            this.m_ocxSelectUsers.ShowSecurityGroups = true;
            this.m_ocxSelectUsers.ShowSummaryPane = false;
            this.m_ocxSelectUsers.ShowTaskGroups = true;
            this.m_ocxSelectUsers.ShowUsers = true;
            this.m_ocxSelectUsers.Size = new System.Drawing.Size(430, 341);
            this.m_ocxSelectUsers.TabIndex = 0;
            this.m_ocxSelectUsers.TaskGroupsExpanded = true;
            this.m_ocxSelectUsers.UsersExpanded = true;
            // 
            // m_ToolStripContainer
            // 
            this.m_ToolStripContainer.BottomToolStripPanelVisible = false;
            // 
            // m_ToolStripContainer.ContentPanel
            // 
            this.m_ToolStripContainer.ContentPanel.Controls.Add(this.m_FillSplitter);
            this.m_ToolStripContainer.ContentPanel.Margin = new System.Windows.Forms.Padding(2);
            this.m_ToolStripContainer.ContentPanel.Padding = new System.Windows.Forms.Padding(2);
            this.m_ToolStripContainer.ContentPanel.Size = new System.Drawing.Size(640, 345);
            this.m_ToolStripContainer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ToolStripContainer.LeftToolStripPanelVisible = false;
            this.m_ToolStripContainer.Location = new System.Drawing.Point(0, 24);
            this.m_ToolStripContainer.Margin = new System.Windows.Forms.Padding(2);
            this.m_ToolStripContainer.Name = "m_ToolStripContainer";
            this.m_ToolStripContainer.RightToolStripPanelVisible = false;
            this.m_ToolStripContainer.Size = new System.Drawing.Size(640, 381);
            this.m_ToolStripContainer.TabIndex = 2;
            // 
            // m_ToolStripContainer.TopToolStripPanel
            // 
            this.m_ToolStripContainer.TopToolStripPanel.Controls.Add(this.m_Toolbar);
            // 
            // m_FillSplitter
            // 
            this.m_FillSplitter.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_FillSplitter.Location = new System.Drawing.Point(2, 2);
            this.m_FillSplitter.Margin = new System.Windows.Forms.Padding(2);
            this.m_FillSplitter.Name = "m_FillSplitter";
            // 
            // m_FillSplitter.Panel1
            // 
            this.m_FillSplitter.Panel1.Controls.Add(this.m_ocxApptRoutingTree);
            // 
            // m_FillSplitter.Panel2
            // 
            this.m_FillSplitter.Panel2.Controls.Add(this.m_ocxNothingSelected);
            this.m_FillSplitter.Panel2.Controls.Add(this.m_ocxSelectUsers);
            this.m_FillSplitter.Size = new System.Drawing.Size(636, 341);
            this.m_FillSplitter.SplitterDistance = 203;
            this.m_FillSplitter.SplitterWidth = 3;
            this.m_FillSplitter.TabIndex = 0;
            // 
            // m_ocxApptRoutingTree
            // 
            this.m_ocxApptRoutingTree.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ocxApptRoutingTree.IsDirty = false;
            this.m_ocxApptRoutingTree.ListMembers = this.m_ocxSelectUsers;
            this.m_ocxApptRoutingTree.Location = new System.Drawing.Point(0, 0);
            this.m_ocxApptRoutingTree.Margin = new System.Windows.Forms.Padding(2);
            this.m_ocxApptRoutingTree.Name = "m_ocxApptRoutingTree";
            this.m_ocxApptRoutingTree.Size = new System.Drawing.Size(203, 341);
            this.m_ocxApptRoutingTree.TabIndex = 0;
            this.m_ocxApptRoutingTree.DirtyStateChanged += new System.EventHandler(this.m_ocxApptRoutingTree_DirtyStateChanged);
            this.m_ocxApptRoutingTree.SelectedItemChanged += new System.EventHandler(this.m_ocxApptRoutingTree_SelectedItemChanged);
            // 
            // m_ocxNothingSelected
            // 
            this.m_ocxNothingSelected.HeaderLabel = "Editing Routing Policy";
            this.m_ocxNothingSelected.InstructionsText = "Select a recipient from the list to your left, and choose users, task groups, and" +
    " security groups to be notified when messages arrive.";
            this.m_ocxNothingSelected.Location = new System.Drawing.Point(50, 38);
            this.m_ocxNothingSelected.Margin = new System.Windows.Forms.Padding(2);
            this.m_ocxNothingSelected.Name = "m_ocxNothingSelected";
            this.m_ocxNothingSelected.Size = new System.Drawing.Size(286, 253);
            this.m_ocxNothingSelected.TabIndex = 1;
            this.m_ocxNothingSelected.Visible = false;
            // 
            // m_Toolbar
            // 
            this.m_Toolbar.AutoSize = false;
            this.m_Toolbar.Dock = System.Windows.Forms.DockStyle.None;
            this.m_Toolbar.Font = new System.Drawing.Font("Arial", 7.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_Toolbar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.m_Toolbar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_btnSave,
            this.m_btnAddProviders,
            this.m_lblYouHaveUnsavedChanges});
            this.m_Toolbar.Location = new System.Drawing.Point(0, 0);
            this.m_Toolbar.Name = "m_Toolbar";
            this.m_Toolbar.Size = new System.Drawing.Size(640, 36);
            this.m_Toolbar.Stretch = true;
            this.m_Toolbar.TabIndex = 0;
            // 
            // m_btnSave
            // 
            this.m_btnSave.Enabled = false;
            this.m_btnSave.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgSave_16x16;
            this.m_btnSave.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnSave.Name = "m_btnSave";
            this.m_btnSave.Size = new System.Drawing.Size(35, 33);
            this.m_btnSave.Text = "Save";
            this.m_btnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.m_btnSave.Click += new System.EventHandler(this.m_btnSave_Click);
            // 
            // m_btnAddProviders
            // 
            this.m_btnAddProviders.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgProvider_16x16;
            this.m_btnAddProviders.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnAddProviders.Name = "m_btnAddProviders";
            this.m_btnAddProviders.Size = new System.Drawing.Size(82, 33);
            this.m_btnAddProviders.Text = "Add Provider(s)";
            this.m_btnAddProviders.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.m_btnAddProviders.Click += new System.EventHandler(this.m_btnAddProviders_Click);
            // 
            // m_lblYouHaveUnsavedChanges
            // 
            this.m_lblYouHaveUnsavedChanges.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.m_lblYouHaveUnsavedChanges.Font = new System.Drawing.Font("Arial", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_lblYouHaveUnsavedChanges.Name = "m_lblYouHaveUnsavedChanges";
            this.m_lblYouHaveUnsavedChanges.Size = new System.Drawing.Size(144, 33);
            this.m_lblYouHaveUnsavedChanges.Text = "You have unsaved changes";
            this.m_lblYouHaveUnsavedChanges.Visible = false;
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_lblStatus});
            this.statusStrip1.Location = new System.Drawing.Point(0, 405);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Padding = new System.Windows.Forms.Padding(1, 0, 10, 0);
            this.statusStrip1.Size = new System.Drawing.Size(640, 22);
            this.statusStrip1.TabIndex = 3;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // m_lblStatus
            // 
            this.m_lblStatus.Name = "m_lblStatus";
            this.m_lblStatus.Size = new System.Drawing.Size(0, 17);
            // 
            // m_MainMenu
            // 
            this.m_MainMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuActions});
            this.m_MainMenu.Location = new System.Drawing.Point(0, 0);
            this.m_MainMenu.Name = "m_MainMenu";
            this.m_MainMenu.Padding = new System.Windows.Forms.Padding(4, 2, 0, 2);
            this.m_MainMenu.Size = new System.Drawing.Size(640, 24);
            this.m_MainMenu.TabIndex = 4;
            this.m_MainMenu.Text = "menuStrip1";
            // 
            // m_mnuActions
            // 
            this.m_mnuActions.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuSave,
            this.toolStripMenuItem1,
            this.m_mnuSep1,
            this.m_mnuExpandAll,
            this.m_mnuCollapseAll,
            this.toolStripMenuItem2,
            this.exitToolStripMenuItem});
            this.m_mnuActions.Name = "m_mnuActions";
            this.m_mnuActions.Size = new System.Drawing.Size(54, 20);
            this.m_mnuActions.Text = "&Actions";
            // 
            // m_mnuSave
            // 
            this.m_mnuSave.Name = "m_mnuSave";
            this.m_mnuSave.Size = new System.Drawing.Size(139, 22);
            this.m_mnuSave.Text = "&Save";
            this.m_mnuSave.Click += new System.EventHandler(this.m_mnuSave_Click);
            // 
            // toolStripMenuItem1
            // 
            this.toolStripMenuItem1.Name = "toolStripMenuItem1";
            this.toolStripMenuItem1.Size = new System.Drawing.Size(139, 22);
            this.toolStripMenuItem1.Text = "Save &All";
            this.toolStripMenuItem1.Click += new System.EventHandler(this.toolStripMenuItem1_Click);
            // 
            // m_mnuSep1
            // 
            this.m_mnuSep1.Name = "m_mnuSep1";
            this.m_mnuSep1.Size = new System.Drawing.Size(136, 6);
            // 
            // m_mnuExpandAll
            // 
            this.m_mnuExpandAll.Name = "m_mnuExpandAll";
            this.m_mnuExpandAll.Size = new System.Drawing.Size(139, 22);
            this.m_mnuExpandAll.Text = "Expand All";
            this.m_mnuExpandAll.Click += new System.EventHandler(this.m_mnuExpandAll_Click);
            // 
            // m_mnuCollapseAll
            // 
            this.m_mnuCollapseAll.Name = "m_mnuCollapseAll";
            this.m_mnuCollapseAll.Size = new System.Drawing.Size(139, 22);
            this.m_mnuCollapseAll.Text = "Collapse All";
            this.m_mnuCollapseAll.Click += new System.EventHandler(this.m_mnuCollapseAll_Click);
            // 
            // toolStripMenuItem2
            // 
            this.toolStripMenuItem2.Name = "toolStripMenuItem2";
            this.toolStripMenuItem2.Size = new System.Drawing.Size(136, 6);
            // 
            // exitToolStripMenuItem
            // 
            this.exitToolStripMenuItem.Name = "exitToolStripMenuItem";
            this.exitToolStripMenuItem.Size = new System.Drawing.Size(139, 22);
            this.exitToolStripMenuItem.Text = "&Exit";
            this.exitToolStripMenuItem.Click += new System.EventHandler(this.exitToolStripMenuItem_Click);
            // 
            // m_sReady
            // 
            this.m_sReady.Description = null;
            this.m_sReady.Value = "Ready.";
            // 
            // m_sUnsavedChanges
            // 
            this.m_sUnsavedChanges.Description = null;
            this.m_sUnsavedChanges.Value = "You have unsaved changes.";
            // 
            // m_sChangesSaved
            // 
            this.m_sChangesSaved.Description = null;
            this.m_sChangesSaved.Value = "Changes saved.";
            // 
            // frmRoutingListsAppts
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(640, 427);
            this.Controls.Add(this.m_ToolStripContainer);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.m_MainMenu);
            this.DoubleBuffered = true;
            this.MainMenuStrip = this.m_MainMenu;
            this.Margin = new System.Windows.Forms.Padding(2);
            this.Name = "frmRoutingListsAppts";
            this.PersistState = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Routing Policy for Appointment Requests";
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxSelectUsers)).EndInit();
            this.m_ToolStripContainer.ContentPanel.ResumeLayout(false);
            this.m_ToolStripContainer.TopToolStripPanel.ResumeLayout(false);
            this.m_ToolStripContainer.ResumeLayout(false);
            this.m_ToolStripContainer.PerformLayout();
            this.m_FillSplitter.Panel1.ResumeLayout(false);
            this.m_FillSplitter.Panel2.ResumeLayout(false);
            this.m_FillSplitter.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxApptRoutingTree)).EndInit();
            this.m_Toolbar.ResumeLayout(false);
            this.m_Toolbar.PerformLayout();
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.m_MainMenu.ResumeLayout(false);
            this.m_MainMenu.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		#endregion

        private System.ComponentModel.IContainer components;
        private ocxSelectUsers m_ocxSelectUsers;
        private System.Windows.Forms.ToolStripContainer m_ToolStripContainer;
        private System.Windows.Forms.SplitContainer m_FillSplitter;
        private ocxApptRoutingTree m_ocxApptRoutingTree;
        private ocxNothingSelected m_ocxNothingSelected;
        private System.Windows.Forms.StatusStrip statusStrip1;
        private System.Windows.Forms.ToolStrip m_Toolbar;
        private System.Windows.Forms.ToolStripButton m_btnAddProviders;
        private System.Windows.Forms.ToolStripButton m_btnSave;
        private System.Windows.Forms.MenuStrip m_MainMenu;
        private System.Windows.Forms.ToolStripMenuItem m_mnuActions;
        private System.Windows.Forms.ToolStripMenuItem m_mnuSave;
        private System.Windows.Forms.ToolStripSeparator m_mnuSep1;
        private System.Windows.Forms.ToolStripMenuItem m_mnuExpandAll;
        private System.Windows.Forms.ToolStripMenuItem m_mnuCollapseAll;
        private System.Windows.Forms.ToolStripLabel m_lblYouHaveUnsavedChanges;
        private System.Windows.Forms.ToolStripStatusLabel m_lblStatus;
        private LocalizableString m_sReady;
        private LocalizableString m_sUnsavedChanges;
        private LocalizableString m_sChangesSaved;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem1;
        private System.Windows.Forms.ToolStripSeparator toolStripMenuItem2;
        private System.Windows.Forms.ToolStripMenuItem exitToolStripMenuItem;
	}
}
