namespace GalraNo.GaldaRel.UI
{
    partial class frmOnlineProfiles
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmOnlineProfiles));
            this.m_pnlFill = new System.Windows.Forms.Panel();
            this.m_Splitter = new System.Windows.Forms.SplitContainer();
            this.m_TreeOnlineProfile = new System.Windows.Forms.TreeView();
            this.m_mnuTree = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.m_mnuNewOnlineProfile = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuDeleteMember = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuCopy = new System.Windows.Forms.ToolStripMenuItem();
            this.m_pnlTabControl = new System.Windows.Forms.Panel();
            this.m_Tabs = new System.Windows.Forms.TabControl();
            this.m_TabPage1 = new System.Windows.Forms.TabPage();
            this.m_pnlRoutingRule = new System.Windows.Forms.Panel();
            this.m_ocxNothingSelected = new ocxNothingSelected();
            this.m_SelectUsersGroups = new ocxSelectUsersGroups();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.m_chkNoReply = new System.Windows.Forms.CheckBox();
            this.m_chkAppointments = new System.Windows.Forms.CheckBox();
            this.m_chkMedications = new System.Windows.Forms.CheckBox();
            this.m_chkCommunications = new System.Windows.Forms.CheckBox();
            this.m_lblUnderline = new System.Windows.Forms.Label();
            this.m_lblRightSideHeader = new System.Windows.Forms.Label();
            this.m_lblGridFeedback = new System.Windows.Forms.Label();
            this.m_btnSave = new System.Windows.Forms.ToolStripButton();
            this.m_btnAddOnlineProfile = new System.Windows.Forms.ToolStripButton();
            this.m_tbMainToolbar = new System.Windows.Forms.ToolStrip();
            this.m_lblYouHaveUnsavedChanges = new System.Windows.Forms.ToolStripLabel();
            this.m_pnlTop = new System.Windows.Forms.Panel();
            this.m_lblTopHelp = new System.Windows.Forms.Label();
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.m_mnuActions = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuActionsNewOnlineProfile = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuActionsSave = new System.Windows.Forms.ToolStripMenuItem();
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
            this.m_sCopyDisabled = new LocalizableString();
            this.m_sCopyEnabled = new LocalizableString();
            this.m_pnlFill.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_Splitter)).BeginInit();
            this.m_Splitter.Panel1.SuspendLayout();
            this.m_Splitter.Panel2.SuspendLayout();
            this.m_Splitter.SuspendLayout();
            this.m_mnuTree.SuspendLayout();
            this.m_pnlTabControl.SuspendLayout();
            this.m_Tabs.SuspendLayout();
            this.m_TabPage1.SuspendLayout();
            this.m_pnlRoutingRule.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxNothingSelected)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_SelectUsersGroups)).BeginInit();
            this.groupBox2.SuspendLayout();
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
            this.m_Splitter.Panel1.Controls.Add(this.m_TreeOnlineProfile);
            // 
            // m_Splitter.Panel2
            // 
            this.m_Splitter.Panel2.Controls.Add(this.m_pnlTabControl);
            // 
            // m_TreeOnlineProfile
            // 
            this.m_TreeOnlineProfile.ContextMenuStrip = this.m_mnuTree;
            resources.ApplyResources(this.m_TreeOnlineProfile, "m_TreeOnlineProfile");
            this.m_TreeOnlineProfile.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_TreeOnlineProfile.HideSelection = false;
            this.m_TreeOnlineProfile.ItemHeight = 18;
            this.m_TreeOnlineProfile.LabelEdit = true;
            this.m_TreeOnlineProfile.Name = "m_TreeOnlineProfile";
            // 
            // m_mnuTree
            // 
            this.m_mnuTree.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuNewOnlineProfile,
            this.m_mnuDeleteMember,
            this.m_mnuCopy});
            this.m_mnuTree.Name = "m_mnuTree";
            resources.ApplyResources(this.m_mnuTree, "m_mnuTree");
            this.m_mnuTree.Opening += new System.ComponentModel.CancelEventHandler(this.m_mnuTree_Opening);
            // 
            // m_mnuNewOnlineProfile
            // 
            this.m_mnuNewOnlineProfile.Name = "m_mnuNewOnlineProfile";
            resources.ApplyResources(this.m_mnuNewOnlineProfile, "m_mnuNewOnlineProfile");
            // 
            // m_mnuDeleteMember
            // 
            this.m_mnuDeleteMember.Name = "m_mnuDeleteMember";
            resources.ApplyResources(this.m_mnuDeleteMember, "m_mnuDeleteMember");
            // 
            // m_mnuCopy
            // 
            this.m_mnuCopy.Name = "m_mnuCopy";
            resources.ApplyResources(this.m_mnuCopy, "m_mnuCopy");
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
            this.m_TabPage1.Controls.Add(this.m_pnlRoutingRule);
            resources.ApplyResources(this.m_TabPage1, "m_TabPage1");
            this.m_TabPage1.Name = "m_TabPage1";
            this.m_TabPage1.UseVisualStyleBackColor = true;
            // 
            // m_pnlRoutingRule
            // 
            this.m_pnlRoutingRule.Controls.Add(this.m_ocxNothingSelected);
            this.m_pnlRoutingRule.Controls.Add(this.m_SelectUsersGroups);
            this.m_pnlRoutingRule.Controls.Add(this.groupBox2);
            resources.ApplyResources(this.m_pnlRoutingRule, "m_pnlRoutingRule");
            this.m_pnlRoutingRule.Name = "m_pnlRoutingRule";
            // 
            // m_ocxNothingSelected
            // 
            this.m_ocxNothingSelected.HeaderLabel = "Editing Online Profile";
            this.m_ocxNothingSelected.InstructionsText = "Select a online profile from the list to your left, and choose users, task groups, and security groups, who can use this profile when sending a message.";
            resources.ApplyResources(this.m_ocxNothingSelected, "m_ocxNothingSelected");
            this.m_ocxNothingSelected.Name = "m_ocxNothingSelected";
            // 
            // m_SelectUsersGroups
            // 
            resources.ApplyResources(this.m_SelectUsersGroups, "m_SelectUsersGroups");
            this.m_SelectUsersGroups.HighlightSelections = false;
            this.m_SelectUsersGroups.Multiselect = true;
            this.m_SelectUsersGroups.Name = "m_SelectUsersGroups";
            this.m_SelectUsersGroups.Redraw = true;
            this.m_SelectUsersGroups.SecurityGroupsExpanded = true;
            this.m_SelectUsersGroups.Selected = null;
            this.m_SelectUsersGroups.ShowSecurityGroups = true;
            this.m_SelectUsersGroups.ShowSummaryPane = true;
            this.m_SelectUsersGroups.ShowTaskGroups = true;
            this.m_SelectUsersGroups.ShowUsers = true;
            this.m_SelectUsersGroups.TaskGroupsExpanded = true;
            this.m_SelectUsersGroups.UsersExpanded = true;
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.m_chkNoReply);
            this.groupBox2.Controls.Add(this.m_chkAppointments);
            this.groupBox2.Controls.Add(this.m_chkMedications);
            this.groupBox2.Controls.Add(this.m_chkCommunications);
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // m_chkNoReply
            // 
            resources.ApplyResources(this.m_chkNoReply, "m_chkNoReply");
            this.m_chkNoReply.Name = "m_chkNoReply";
            this.m_chkNoReply.UseVisualStyleBackColor = true;
            // 
            // m_chkAppointments
            // 
            resources.ApplyResources(this.m_chkAppointments, "m_chkAppointments");
            this.m_chkAppointments.Name = "m_chkAppointments";
            this.m_chkAppointments.UseVisualStyleBackColor = true;
            // 
            // m_chkMedications
            // 
            resources.ApplyResources(this.m_chkMedications, "m_chkMedications");
            this.m_chkMedications.Name = "m_chkMedications";
            this.m_chkMedications.UseVisualStyleBackColor = true;
            // 
            // m_chkCommunications
            // 
            resources.ApplyResources(this.m_chkCommunications, "m_chkCommunications");
            this.m_chkCommunications.Name = "m_chkCommunications";
            this.m_chkCommunications.UseVisualStyleBackColor = true;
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
            this.m_btnSave.Margin = new System.Windows.Forms.Padding(2);
            this.m_btnSave.Name = "m_btnSave";
            // 
            // m_btnAddOnlineProfile
            // 
            resources.ApplyResources(this.m_btnAddOnlineProfile, "m_btnAddOnlineProfile");
            this.m_btnAddOnlineProfile.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.user_image_description1;
            this.m_btnAddOnlineProfile.Name = "m_btnAddOnlineProfile";
            // 
            // m_tbMainToolbar
            // 
            this.m_tbMainToolbar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_btnSave,
            this.m_btnAddOnlineProfile,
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
            this.m_mnuActionsNewOnlineProfile,
            this.m_mnuActionsSave,
            this.m_mnuClose,
            this.m_mnuActionsDeleteMember,
            this.m_mnuActionsCopy});
            this.m_mnuActions.Name = "m_mnuActions";
            resources.ApplyResources(this.m_mnuActions, "m_mnuActions");
            this.m_mnuActions.DropDownOpening += new System.EventHandler(this.m_mnuActions_DropDownOpening);
            // 
            // m_mnuActionsNewOnlineProfile
            // 
            this.m_mnuActionsNewOnlineProfile.Name = "m_mnuActionsNewOnlineProfile";
            resources.ApplyResources(this.m_mnuActionsNewOnlineProfile, "m_mnuActionsNewOnlineProfile");
            // 
            // m_mnuActionsSave
            // 
            this.m_mnuActionsSave.Name = "m_mnuActionsSave";
            resources.ApplyResources(this.m_mnuActionsSave, "m_mnuActionsSave");
            // 
            // m_mnuClose
            // 
            this.m_mnuClose.Name = "m_mnuClose";
            resources.ApplyResources(this.m_mnuClose, "m_mnuClose");
            // 
            // m_mnuActionsDeleteMember
            // 
            this.m_mnuActionsDeleteMember.Name = "m_mnuActionsDeleteMember";
            resources.ApplyResources(this.m_mnuActionsDeleteMember, "m_mnuActionsDeleteMember");
            // 
            // m_mnuActionsCopy
            // 
            this.m_mnuActionsCopy.Name = "m_mnuActionsCopy";
            resources.ApplyResources(this.m_mnuActionsCopy, "m_mnuActionsCopy");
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
            resources.ApplyResources(this.m_sYouHaveUnsavedChanges, "m_sYouHaveUnsavedChanges");
            // 
            // m_sToGetStarted
            // 
            resources.ApplyResources(this.m_sToGetStarted, "m_sToGetStarted");
            // 
            // m_sThereAreNoRecipients
            // 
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
            resources.ApplyResources(this.m_sDeleteMemberEnabled, "m_sDeleteMemberEnabled");
            // 
            // m_sDeleteMemberDisabled
            // 
            resources.ApplyResources(this.m_sDeleteMemberDisabled, "m_sDeleteMemberDisabled");
            // 
            // m_sOnlineIdentityCopyFormat
            // 
            resources.ApplyResources(this.m_sOnlineIdentityCopyFormat, "m_sOnlineIdentityCopyFormat");
            // 
            // m_sSubCategoryCopyFormat
            // 
            resources.ApplyResources(this.m_sSubCategoryCopyFormat, "m_sSubCategoryCopyFormat");
            // 
            // m_sCopyDisabled
            // 
            resources.ApplyResources(this.m_sCopyDisabled, "m_sCopyDisabled");
            // 
            // m_sCopyEnabled
            // 
            resources.ApplyResources(this.m_sCopyEnabled, "m_sCopyEnabled");
            // 
            // frmOnlineProfiles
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
            this.Name = "frmOnlineProfiles";
            this.PersistState = true;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.m_pnlFill.ResumeLayout(false);
            this.m_Splitter.Panel1.ResumeLayout(false);
            this.m_Splitter.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_Splitter)).EndInit();
            this.m_Splitter.ResumeLayout(false);
            this.m_mnuTree.ResumeLayout(false);
            this.m_pnlTabControl.ResumeLayout(false);
            this.m_Tabs.ResumeLayout(false);
            this.m_TabPage1.ResumeLayout(false);
            this.m_pnlRoutingRule.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxNothingSelected)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_SelectUsersGroups)).EndInit();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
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
        private System.Windows.Forms.TreeView m_TreeOnlineProfile;
        private System.Windows.Forms.ContextMenuStrip m_mnuTree;
        private System.Windows.Forms.ToolStripMenuItem m_mnuNewOnlineProfile;
        private System.Windows.Forms.SplitContainer m_Splitter;
        private System.Windows.Forms.ToolStripButton m_btnSave;
        private System.Windows.Forms.ToolStripButton m_btnAddOnlineProfile;
        private System.Windows.Forms.ToolStrip m_tbMainToolbar;
        private System.Windows.Forms.Panel m_pnlTop;
        private System.Windows.Forms.Label m_lblTopHelp;
        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem m_mnuActions;
        private System.Windows.Forms.ToolStripMenuItem m_mnuActionsSave;
        private System.Windows.Forms.ToolStripMenuItem m_mnuClose;
        private LocalizableString m_sNewSubCategoryText;
        private LocalizableString m_sNewRecipientNodeText;
        private LocalizableString m_sMessagesTo;
        private LocalizableString m_sDistListExplained;
        private LocalizableString m_sRoutingPolicyFor;
        private System.Windows.Forms.ToolStripMenuItem m_mnuActionsNewOnlineProfile;
        private System.Windows.Forms.StatusStrip m_StatusBar;
        private LocalizableString m_sChangesSaved;
        private LocalizableString m_sChangesNotSuccessful;
        private System.Windows.Forms.ToolStripStatusLabel m_StatusText;
        private LocalizableString m_sYouHaveUnsavedChanges;
        private System.Windows.Forms.Panel m_pnlTabControl;
        private System.Windows.Forms.TabControl m_Tabs;
        private System.Windows.Forms.TabPage m_TabPage1;
        private ocxNothingSelected m_ocxNothingSelected;
        private LocalizableString m_sToGetStarted;
        private LocalizableString m_sThereAreNoRecipients;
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
        private System.Windows.Forms.Panel m_pnlRoutingRule;
        private ocxSelectUsersGroups m_SelectUsersGroups;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.CheckBox m_chkAppointments;
        private System.Windows.Forms.CheckBox m_chkMedications;
        private System.Windows.Forms.CheckBox m_chkCommunications;
        private System.Windows.Forms.CheckBox m_chkNoReply;
        private LocalizableString m_sCopyDisabled;
        private LocalizableString m_sCopyEnabled;
    }
}
