namespace GalraNo.GaldaRel.UI
{
	partial class frmRoutingLists
	{
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmRoutingLists));
			this.m_pnlFill = new System.Windows.Forms.Panel();
			this.m_Splitter = new System.Windows.Forms.SplitContainer();
			this.m_tvSubCategories = new System.Windows.Forms.TreeView();
			this.m_mnuTree = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.m_mnuNewMsgType = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuTreeNewRecipient = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuTreeAddProviders = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuDeleteUndelete = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuDeleteMember = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuCopy = new System.Windows.Forms.ToolStripMenuItem();
			this.m_pnlTabControl = new System.Windows.Forms.Panel();
			this.m_Tabs = new System.Windows.Forms.TabControl();
			this.m_TabPage1 = new System.Windows.Forms.TabPage();
			this.m_ocxDistListUsers = new ocxSelectUsers();
			this.m_ocxNothingSelected = new ocxNothingSelected();
			this.m_lblUnderline = new System.Windows.Forms.Label();
			this.m_lblRightSideHeader = new System.Windows.Forms.Label();
			this.m_lblGridFeedback = new System.Windows.Forms.Label();
			this.m_btnSave = new System.Windows.Forms.ToolStripButton();
			this.m_btnAddProviders = new System.Windows.Forms.ToolStripButton();
			this.m_tbMainToolbar = new System.Windows.Forms.ToolStrip();
			this.m_lblYouHaveUnsavedChanges = new System.Windows.Forms.ToolStripLabel();
			this.m_pnlTop = new System.Windows.Forms.Panel();
			this.m_lblTopHelp = new System.Windows.Forms.Label();
			this.menuStrip1 = new System.Windows.Forms.MenuStrip();
			this.m_mnuActions = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuActionsNewMsgType = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuActionsNewRecipient = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuAddProviders = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuSave = new System.Windows.Forms.ToolStripMenuItem();
			this.saveAllToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuClose = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuActionsDeleteMember = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuActionsCopy = new System.Windows.Forms.ToolStripMenuItem();
			this.m_sNewSubCategoryText = new LocalizableString();
			this.m_sNewRecipientNodeText = new LocalizableString();
			this.m_sMessagesTo = new LocalizableString();
			this.m_sDistListExplained = new LocalizableString();
			this.m_sRoutingPolicyFor = new LocalizableString();
			this.m_StatusBar = new System.Windows.Forms.StatusStrip();
			this.m_StatusText = new System.Windows.Forms.ToolStripStatusLabel();
			this.m_sChangesSaved = new LocalizableString();
			this.m_sChangesNotSuccessful = new LocalizableString();
			this.m_sYouHaveUnsavedChanges = new LocalizableString();
			this.m_sToGetStarted = new LocalizableString();
			this.m_sThereAreNoRecipients = new LocalizableString();
			this.m_ilTreeIcons = new System.Windows.Forms.ImageList(this.components);
			this.m_sDeleteMemberEnabled = new LocalizableString();
			this.m_sDeleteMemberDisabled = new LocalizableString();
			this.m_sOnlineIdentityCopyFormat = new LocalizableString();
			this.m_sSubCategoryCopyFormat = new LocalizableString();
			this.m_pnlFill.SuspendLayout();
			this.m_Splitter.Panel1.SuspendLayout();
			this.m_Splitter.Panel2.SuspendLayout();
			this.m_Splitter.SuspendLayout();
			this.m_mnuTree.SuspendLayout();
			this.m_pnlTabControl.SuspendLayout();
			this.m_Tabs.SuspendLayout();
			this.m_TabPage1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.m_ocxDistListUsers)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.m_ocxNothingSelected)).BeginInit();
			this.m_tbMainToolbar.SuspendLayout();
			this.m_pnlTop.SuspendLayout();
			this.menuStrip1.SuspendLayout();
			this.m_StatusBar.SuspendLayout();
			this.SuspendLayout();
			// 
			// m_pnlFill
			// 
			this.m_pnlFill.Controls.Add(this.m_Splitter);
			resources.ApplyResources(this.m_pnlFill, "m_pnlFill");
			this.m_pnlFill.Name = "m_pnlFill";
			// 
			// m_Splitter
			// 
			resources.ApplyResources(this.m_Splitter, "m_Splitter");
			this.m_Splitter.Name = "m_Splitter";
			// 
			// m_Splitter.Panel1
			// 
			this.m_Splitter.Panel1.Controls.Add(this.m_tvSubCategories);
			// 
			// m_Splitter.Panel2
			// 
			this.m_Splitter.Panel2.Controls.Add(this.m_pnlTabControl);
			// 
			// m_tvSubCategories
			// 
			this.m_tvSubCategories.ContextMenuStrip = this.m_mnuTree;
			resources.ApplyResources(this.m_tvSubCategories, "m_tvSubCategories");
			this.m_tvSubCategories.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_tvSubCategories.HideSelection = false;
			this.m_tvSubCategories.ItemHeight = 18;
			this.m_tvSubCategories.LabelEdit = true;
			this.m_tvSubCategories.Name = "m_tvSubCategories";
			// 
			// m_mnuTree
			// 
			this.m_mnuTree.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.m_mnuNewMsgType,
			this.m_mnuTreeNewRecipient,
			this.m_mnuTreeAddProviders,
			this.m_mnuDeleteUndelete,
			this.m_mnuDeleteMember,
			this.m_mnuCopy});
			this.m_mnuTree.Name = "m_mnuTree";
			resources.ApplyResources(this.m_mnuTree, "m_mnuTree");
			// 
			// m_mnuNewMsgType
			// 
			this.m_mnuNewMsgType.Name = "m_mnuNewMsgType";
			resources.ApplyResources(this.m_mnuNewMsgType, "m_mnuNewMsgType");
			this.m_mnuNewMsgType.Click += new System.EventHandler(this.m_mnuNewMsgType_Click);
			// 
			// m_mnuTreeNewRecipient
			// 
			this.m_mnuTreeNewRecipient.Name = "m_mnuTreeNewRecipient";
			resources.ApplyResources(this.m_mnuTreeNewRecipient, "m_mnuTreeNewRecipient");
			this.m_mnuTreeNewRecipient.Click += new System.EventHandler(this.m_mnuNewRecipient_Click);
			// 
			// m_mnuTreeAddProviders
			// 
			this.m_mnuTreeAddProviders.Name = "m_mnuTreeAddProviders";
			resources.ApplyResources(this.m_mnuTreeAddProviders, "m_mnuTreeAddProviders");
			this.m_mnuTreeAddProviders.Click += new System.EventHandler(this.m_mnuTreeAddProviders_Click);
			// 
			// m_mnuDeleteUndelete
			// 
			this.m_mnuDeleteUndelete.Name = "m_mnuDeleteUndelete";
			resources.ApplyResources(this.m_mnuDeleteUndelete, "m_mnuDeleteUndelete");
			this.m_mnuDeleteUndelete.Click += new System.EventHandler(this.m_mnuDeleteUndelete_Click);
			// 
			// m_mnuDeleteMember
			// 
			this.m_mnuDeleteMember.Name = "m_mnuDeleteMember";
			resources.ApplyResources(this.m_mnuDeleteMember, "m_mnuDeleteMember");
			this.m_mnuDeleteMember.Click += new System.EventHandler(this.m_mnuDeleteMember_Click);
			// 
			// m_mnuCopy
			// 
			this.m_mnuCopy.Name = "m_mnuCopy";
			resources.ApplyResources(this.m_mnuCopy, "m_mnuCopy");
			this.m_mnuCopy.Click += new System.EventHandler(this.m_mnuCopy_Click);
			// 
			// m_pnlTabControl
			// 
			this.m_pnlTabControl.Controls.Add(this.m_Tabs);
			resources.ApplyResources(this.m_pnlTabControl, "m_pnlTabControl");
			this.m_pnlTabControl.Name = "m_pnlTabControl";
			// 
			// m_Tabs
			// 
			this.m_Tabs.Controls.Add(this.m_TabPage1);
			resources.ApplyResources(this.m_Tabs, "m_Tabs");
			this.m_Tabs.Name = "m_Tabs";
			this.m_Tabs.SelectedIndex = 0;
			// 
			// m_TabPage1
			// 
			this.m_TabPage1.Controls.Add(this.m_ocxDistListUsers);
			this.m_TabPage1.Controls.Add(this.m_ocxNothingSelected);
			resources.ApplyResources(this.m_TabPage1, "m_TabPage1");
			this.m_TabPage1.Name = "m_TabPage1";
			this.m_TabPage1.UseVisualStyleBackColor = true;
			// 
			// m_ocxDistListUsers
			// 
			resources.ApplyResources(this.m_ocxDistListUsers, "m_ocxDistListUsers");
			this.m_ocxDistListUsers.HighlightSelections = false;
			this.m_ocxDistListUsers.LimitToCurrentPractice = false;
			this.m_ocxDistListUsers.Multiselect = true;
			this.m_ocxDistListUsers.Name = "m_ocxDistListUsers";
			this.m_ocxDistListUsers.Redraw = true;
			this.m_ocxDistListUsers.SecurityGroupsExpanded = true;
			this.m_ocxDistListUsers.ShowSecurityGroups = true;
			this.m_ocxDistListUsers.ShowSummaryPane = true;
			this.m_ocxDistListUsers.ShowTaskGroups = true;
			this.m_ocxDistListUsers.ShowUsers = true;
			this.m_ocxDistListUsers.TaskGroupsExpanded = true;
			this.m_ocxDistListUsers.UsersExpanded = true;
			// 
			// m_ocxNothingSelected
			// 
			this.m_ocxNothingSelected.HeaderLabel = "Editing Routing Policy";
			this.m_ocxNothingSelected.InstructionsText = "Select a recipient from the list to your left, and choose users, task groups, and security groups to be notified when messages of type \"{0}\" arrive.";
			resources.ApplyResources(this.m_ocxNothingSelected, "m_ocxNothingSelected");
			this.m_ocxNothingSelected.Name = "m_ocxNothingSelected";
			// 
			// m_lblUnderline
			// 
			resources.ApplyResources(this.m_lblUnderline, "m_lblUnderline");
			this.m_lblUnderline.BackColor = System.Drawing.Color.Black;
			this.m_lblUnderline.Name = "m_lblUnderline";
			// 
			// m_lblRightSideHeader
			// 
			resources.ApplyResources(this.m_lblRightSideHeader, "m_lblRightSideHeader");
			this.m_lblRightSideHeader.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Header_1_Font;
			this.m_lblRightSideHeader.Name = "m_lblRightSideHeader";
			// 
			// m_lblGridFeedback
			// 
			resources.ApplyResources(this.m_lblGridFeedback, "m_lblGridFeedback");
			this.m_lblGridFeedback.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Small_Label_Font;
			this.m_lblGridFeedback.Name = "m_lblGridFeedback";
			// 
			// m_btnSave
			// 
			resources.ApplyResources(this.m_btnSave, "m_btnSave");
			this.m_btnSave.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgSave_16x16;
			this.m_btnSave.Margin = new System.Windows.Forms.Padding(2);
			this.m_btnSave.Name = "m_btnSave";
			// 
			// m_btnAddProviders
			// 
			resources.ApplyResources(this.m_btnAddProviders, "m_btnAddProviders");
			this.m_btnAddProviders.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgProvider_16x16;
			this.m_btnAddProviders.Name = "m_btnAddProviders";
			this.m_btnAddProviders.Click += new System.EventHandler(this.m_btnAddProviders_Click);
			// 
			// m_tbMainToolbar
			// 
			this.m_tbMainToolbar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.m_btnSave,
			this.m_btnAddProviders,
			this.m_lblYouHaveUnsavedChanges});
			resources.ApplyResources(this.m_tbMainToolbar, "m_tbMainToolbar");
			this.m_tbMainToolbar.Name = "m_tbMainToolbar";
			// 
			// m_lblYouHaveUnsavedChanges
			// 
			this.m_lblYouHaveUnsavedChanges.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
			this.m_lblYouHaveUnsavedChanges.Name = "m_lblYouHaveUnsavedChanges";
			resources.ApplyResources(this.m_lblYouHaveUnsavedChanges, "m_lblYouHaveUnsavedChanges");
			// 
			// m_pnlTop
			// 
			this.m_pnlTop.Controls.Add(this.m_lblTopHelp);
			resources.ApplyResources(this.m_pnlTop, "m_pnlTop");
			this.m_pnlTop.Name = "m_pnlTop";
			// 
			// m_lblTopHelp
			// 
			resources.ApplyResources(this.m_lblTopHelp, "m_lblTopHelp");
			this.m_lblTopHelp.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblTopHelp.Name = "m_lblTopHelp";
			// 
			// menuStrip1
			// 
			this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.m_mnuActions});
			resources.ApplyResources(this.menuStrip1, "menuStrip1");
			this.menuStrip1.Name = "menuStrip1";
			// 
			// m_mnuActions
			// 
			this.m_mnuActions.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.m_mnuActionsNewMsgType,
			this.m_mnuActionsNewRecipient,
			this.m_mnuAddProviders,
			this.m_mnuSave,
			this.saveAllToolStripMenuItem,
			this.m_mnuClose,
			this.m_mnuActionsDeleteMember,
			this.m_mnuActionsCopy});
			this.m_mnuActions.Name = "m_mnuActions";
			resources.ApplyResources(this.m_mnuActions, "m_mnuActions");
			// 
			// m_mnuActionsNewMsgType
			// 
			this.m_mnuActionsNewMsgType.Name = "m_mnuActionsNewMsgType";
			resources.ApplyResources(this.m_mnuActionsNewMsgType, "m_mnuActionsNewMsgType");
			this.m_mnuActionsNewMsgType.Click += new System.EventHandler(this.m_mnuActionsNewMsgType_Click);
			// 
			// m_mnuActionsNewRecipient
			// 
			this.m_mnuActionsNewRecipient.Name = "m_mnuActionsNewRecipient";
			resources.ApplyResources(this.m_mnuActionsNewRecipient, "m_mnuActionsNewRecipient");
			this.m_mnuActionsNewRecipient.Click += new System.EventHandler(this.m_mnuActionsNewRecipient_Click);
			// 
			// m_mnuAddProviders
			// 
			this.m_mnuAddProviders.Name = "m_mnuAddProviders";
			resources.ApplyResources(this.m_mnuAddProviders, "m_mnuAddProviders");
			this.m_mnuAddProviders.Click += new System.EventHandler(this.m_mnuAddProviders_Click);
			// 
			// m_mnuSave
			// 
			resources.ApplyResources(this.m_mnuSave, "m_mnuSave");
			this.m_mnuSave.Name = "m_mnuSave";
			this.m_mnuSave.Click += new System.EventHandler(this.m_mnuSave_Click);
			// 
			// saveAllToolStripMenuItem
			// 
			this.saveAllToolStripMenuItem.Name = "saveAllToolStripMenuItem";
			resources.ApplyResources(this.saveAllToolStripMenuItem, "saveAllToolStripMenuItem");
			this.saveAllToolStripMenuItem.Click += new System.EventHandler(this.saveAllToolStripMenuItem_Click);
			// 
			// m_mnuClose
			// 
			this.m_mnuClose.Name = "m_mnuClose";
			resources.ApplyResources(this.m_mnuClose, "m_mnuClose");
			this.m_mnuClose.Click += new System.EventHandler(this.m_mnuClose_Click);
			// 
			// m_mnuActionsDeleteMember
			// 
			this.m_mnuActionsDeleteMember.Name = "m_mnuActionsDeleteMember";
			resources.ApplyResources(this.m_mnuActionsDeleteMember, "m_mnuActionsDeleteMember");
			this.m_mnuActionsDeleteMember.Click += new System.EventHandler(this.m_mnuActionsDeleteMember_Click);
			// 
			// m_mnuActionsCopy
			// 
			this.m_mnuActionsCopy.Name = "m_mnuActionsCopy";
			resources.ApplyResources(this.m_mnuActionsCopy, "m_mnuActionsCopy");
			this.m_mnuActionsCopy.Click += new System.EventHandler(this.m_mnuCopy_Click);
			// 
			// m_sNewSubCategoryText
			// 
			resources.ApplyResources(this.m_sNewSubCategoryText, "m_sNewSubCategoryText");
			// 
			// m_sNewRecipientNodeText
			// 
			resources.ApplyResources(this.m_sNewRecipientNodeText, "m_sNewRecipientNodeText");
			// 
			// m_sMessagesTo
			// 
			resources.ApplyResources(this.m_sMessagesTo, "m_sMessagesTo");
			// 
			// m_sDistListExplained
			// 
			resources.ApplyResources(this.m_sDistListExplained, "m_sDistListExplained");
			// 
			// m_sRoutingPolicyFor
			// 
			resources.ApplyResources(this.m_sRoutingPolicyFor, "m_sRoutingPolicyFor");
			// 
			// m_StatusBar
			// 
			this.m_StatusBar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.m_StatusText});
			resources.ApplyResources(this.m_StatusBar, "m_StatusBar");
			this.m_StatusBar.Name = "m_StatusBar";
			// 
			// m_StatusText
			// 
			this.m_StatusText.Name = "m_StatusText";
			resources.ApplyResources(this.m_StatusText, "m_StatusText");
			// 
			// m_sChangesSaved
			// 
			resources.ApplyResources(this.m_sChangesSaved, "m_sChangesSaved");
			// 
			// m_sChangesNotSuccessful
			// 
			resources.ApplyResources(this.m_sChangesNotSuccessful, "m_sChangesNotSuccessful");
			// 
			// m_sYouHaveUnsavedChanges
			// 
			this.m_sYouHaveUnsavedChanges.Description = null;
			resources.ApplyResources(this.m_sYouHaveUnsavedChanges, "m_sYouHaveUnsavedChanges");
			// 
			// m_sToGetStarted
			// 
			this.m_sToGetStarted.Description = null;
			resources.ApplyResources(this.m_sToGetStarted, "m_sToGetStarted");
			// 
			// m_sThereAreNoRecipients
			// 
			this.m_sThereAreNoRecipients.Description = null;
			resources.ApplyResources(this.m_sThereAreNoRecipients, "m_sThereAreNoRecipients");
			// 
			// m_ilTreeIcons
			// 
			this.m_ilTreeIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
			resources.ApplyResources(this.m_ilTreeIcons, "m_ilTreeIcons");
			this.m_ilTreeIcons.TransparentColor = System.Drawing.Color.Magenta;
			// 
			// m_sDeleteMemberEnabled
			// 
			this.m_sDeleteMemberEnabled.Description = null;
			resources.ApplyResources(this.m_sDeleteMemberEnabled, "m_sDeleteMemberEnabled");
			// 
			// m_sDeleteMemberDisabled
			// 
			this.m_sDeleteMemberDisabled.Description = null;
			resources.ApplyResources(this.m_sDeleteMemberDisabled, "m_sDeleteMemberDisabled");
			// 
			// m_sOnlineIdentityCopyFormat
			// 
			this.m_sOnlineIdentityCopyFormat.Description = null;
			resources.ApplyResources(this.m_sOnlineIdentityCopyFormat, "m_sOnlineIdentityCopyFormat");
			// 
			// m_sSubCategoryCopyFormat
			// 
			this.m_sSubCategoryCopyFormat.Description = null;
			resources.ApplyResources(this.m_sSubCategoryCopyFormat, "m_sSubCategoryCopyFormat");
			// 
			// frmRoutingLists
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.m_pnlFill);
			this.Controls.Add(this.m_StatusBar);
			this.Controls.Add(this.m_pnlTop);
			this.Controls.Add(this.m_tbMainToolbar);
			this.Controls.Add(this.menuStrip1);
			this.MainMenuStrip = this.menuStrip1;
			this.MaximizeBox = false;
			this.Name = "frmRoutingLists";
			this.PersistState = true;
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.m_pnlFill.ResumeLayout(false);
			this.m_Splitter.Panel1.ResumeLayout(false);
			this.m_Splitter.Panel2.ResumeLayout(false);
			this.m_Splitter.ResumeLayout(false);
			this.m_mnuTree.ResumeLayout(false);
			this.m_pnlTabControl.ResumeLayout(false);
			this.m_Tabs.ResumeLayout(false);
			this.m_TabPage1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.m_ocxDistListUsers)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.m_ocxNothingSelected)).EndInit();
			this.m_tbMainToolbar.ResumeLayout(false);
			this.m_tbMainToolbar.PerformLayout();
			this.m_pnlTop.ResumeLayout(false);
			this.menuStrip1.ResumeLayout(false);
			this.menuStrip1.PerformLayout();
			this.m_StatusBar.ResumeLayout(false);
			this.m_StatusBar.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		#endregion

		private System.Windows.Forms.Label m_lblGridFeedback;
		private System.Windows.Forms.Panel m_pnlFill;
		private System.Windows.Forms.Label m_lblUnderline;
		private System.Windows.Forms.Label m_lblRightSideHeader;
		private System.Windows.Forms.TreeView m_tvSubCategories;
		private System.Windows.Forms.ContextMenuStrip m_mnuTree;
		private System.Windows.Forms.ToolStripMenuItem m_mnuNewMsgType;
		private System.Windows.Forms.ToolStripMenuItem m_mnuTreeNewRecipient;
		private System.Windows.Forms.ToolStripMenuItem m_mnuDeleteUndelete;
		private System.Windows.Forms.SplitContainer m_Splitter;
		private System.Windows.Forms.ToolStripButton m_btnSave;
		private System.Windows.Forms.ToolStripButton m_btnAddProviders;
		private System.Windows.Forms.ToolStrip m_tbMainToolbar;
		private System.Windows.Forms.Panel m_pnlTop;
		private System.Windows.Forms.Label m_lblTopHelp;
		private System.Windows.Forms.MenuStrip menuStrip1;
		private System.Windows.Forms.ToolStripMenuItem m_mnuActions;
		private System.Windows.Forms.ToolStripMenuItem m_mnuSave;
		private System.Windows.Forms.ToolStripMenuItem m_mnuClose;
		private System.Windows.Forms.ToolStripMenuItem m_mnuAddProviders;
		private LocalizableString m_sNewSubCategoryText;
		private LocalizableString m_sNewRecipientNodeText;
		private LocalizableString m_sMessagesTo;
		private LocalizableString m_sDistListExplained;
		private LocalizableString m_sRoutingPolicyFor;
		private System.Windows.Forms.ToolStripMenuItem m_mnuActionsNewMsgType;
		private System.Windows.Forms.StatusStrip m_StatusBar;
		private LocalizableString m_sChangesSaved;
		private LocalizableString m_sChangesNotSuccessful;
		private System.Windows.Forms.ToolStripStatusLabel m_StatusText;
		private LocalizableString m_sYouHaveUnsavedChanges;
		private System.Windows.Forms.Panel m_pnlTabControl;
		private System.Windows.Forms.TabControl m_Tabs;
		private System.Windows.Forms.TabPage m_TabPage1;
		private ocxSelectUsers m_ocxDistListUsers;
		private ocxNothingSelected m_ocxNothingSelected;
		private LocalizableString m_sToGetStarted;
		private LocalizableString m_sThereAreNoRecipients;
		private System.Windows.Forms.ToolStripMenuItem m_mnuActionsNewRecipient;
		private System.Windows.Forms.ToolStripMenuItem m_mnuTreeAddProviders;
		private System.Windows.Forms.ToolStripLabel m_lblYouHaveUnsavedChanges;
		private System.Windows.Forms.ImageList m_ilTreeIcons;
		private System.Windows.Forms.ToolStripMenuItem m_mnuDeleteMember;
		private LocalizableString m_sDeleteMemberEnabled;
		private LocalizableString m_sDeleteMemberDisabled;
		private System.Windows.Forms.ToolStripMenuItem m_mnuCopy;
		private LocalizableString m_sOnlineIdentityCopyFormat;
		private LocalizableString m_sSubCategoryCopyFormat;
		private System.Windows.Forms.ToolStripMenuItem m_mnuActionsDeleteMember;
		private System.Windows.Forms.ToolStripMenuItem m_mnuActionsCopy;
		private System.Windows.Forms.ToolStripMenuItem saveAllToolStripMenuItem;
	}
}
