using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Templates;
using GalraNo.GaldaRel.UI.Properties;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// This class is a dialog whose intent it is to deal with the selection of the template(s) to include
    /// in a set of EHR templates
    /// </summary>
    internal class frmSelectEMRTemplate : FormBase
    {
        #region constructor

        /// <summary>
        /// default constructor.  This is here so we can look at the dialog in design mode but shouldn't ever
        /// really be used in the application.
        /// </summary>
        public frmSelectEMRTemplate()
            :
            base()
        {
            // The flag starts out true, so closing by Cancel, the menu or the window's close box
            // all report a cancel. Only Save clears it.
            m_CancelFlag = true;
            InitializeComponent();
            ocxPreviewOnlineTemplate1.Visible = false;
            ocxNothingSelected1.Visible = true;
            ocxNothingSelected1.Dock = DockStyle.Fill;
            ocxPreviewOnlineTemplate1.Dock = DockStyle.Fill;
            Icon = Resources.icoTemplate;
        }

        /// <summary>
        /// Preferred constructor taking an appropraite list of EHR templates to initialize the dialog with
        /// </summary>
        /// <param name="templates"></param>
        public frmSelectEMRTemplate(GaldaRelTemplateMemberCollection templates)
            :
            base()
        {
            // The flag starts out true for the same reason as in the default constructor, and only
            // Save clears it.
            m_CancelFlag = true;
            InitializeComponent();
            // A new collection object is built from the argument. Callers read the edited
            // selection back through SelectedTemplates, not through the reference they passed in.
            m_TemplateCollection = new GaldaRelTemplateMemberCollection(templates);
            ocxPreviewOnlineTemplate1.Visible = false;
            ocxNothingSelected1.Visible = true;
            // These override the designer's generic header and instructions for this use of the
            // dialog.
            ocxNothingSelected1.HeaderLabel = "Select EHR Templates to include in this formset";
            ocxNothingSelected1.InstructionsText = "Please select the EHR templates that are to included in this EHR template set and published to the web site for patients to fill out";
            ocxNothingSelected1.Dock = DockStyle.Fill;
            ocxPreviewOnlineTemplate1.Dock = DockStyle.Fill;
        }
        
        #endregion // constructor

        #region event handlers
        /// <summary>
        /// called whenever the form should be loaded
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void frmSelectEMRTemplate_Load(object sender, EventArgs e)
        {
            SetFormLabels();
            PopulateTVWithData();
        }

        /// <summary>
        /// called when the form is closing
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void frmSelectEMRTemplate_FormClosing(object sender, FormClosingEventArgs e)
        {
        }
        #endregion // event handlers

        #region member variables

        private const string TEMPLATE_DEMOGRAPHICS = "DEMOGRAPHICS";
        private const string TEMPLATE_MEDICAL_REC = "MEDICAL_RECORDS";

        /// <summary>
        /// cancel flag, cleared when the user saves
        /// </summary>
        private bool m_CancelFlag;

        /// <summary>
        /// collection of templates
        /// </summary>
        private GaldaRelTemplateMemberCollection m_TemplateCollection;

        /// <summary>
        /// boolean we used to discern when we are "manually" setting a treenode up such that
        /// we don't do in the Aftercheck, Afterselect event handlers
        /// </summary>
        private bool m_IsLoading;

        /// <summary>
        /// we will use this to try to save off expanded nodes so we can revert back to them when (if) we Refresh the tree
        /// after a filter operation
        /// </summary>
        List<string> m_ExpandedNodes = new List<string>();

        #endregion // member variables
        #region methods

        /// <summary>
        /// loads the labels for buttons, column headers, done labels, etc.
        /// </summary>
        private void SetFormLabels()
        {
            // Form Buttons.
            btnCancel.Text = "Cancel";
            btnSave.Text = "Save";
        }

        /// <summary>
        /// Makes two levels of recursive iteration, the first to find all nodes that have children, the second to find which of these are currently expanded
        /// It then stores them so if the tree is refreshed, we can respect the nodes the user has expanded.
        /// </summary>
        /// <param name="nodes">a node to iterate to see if there are any expanded children</param>
        /// <param name="expandedNodes">an in-out list we us to store any nodes to remember as expanded</param>
        private void FindExpandedNodes(TreeNodeCollection nodes, ref List<string> expandedNodes)
        {
            foreach (TreeNode node in nodes)
            {
                // add it if it is expanded
                if (node.IsExpanded)
                {
                    if (node.Tag is EMRTemplate)
                    {
                        expandedNodes.Add((node.Tag as EMRTemplate).Id);
                    }
                    else if (node.Tag is EMRTemplateName)
                    {
                        expandedNodes.Add((node.Tag as EMRTemplateName).Id);
                    }
                    else if (node.Tag is EMRTemplateSet)
                    {
                        expandedNodes.Add((node.Tag as EMRTemplateSet).Id);
                    }
                    else
                    {
                        // Only the root folders have no Tag, and they were added with key equal to
                        // text, so storing Text lets Find restore them by key on the next rebuild.
                        expandedNodes.Add(node.Text);
                    }
                }

                // now iterate through the children
                if (node.Nodes.Count > 0)
                {
                    // Recursion goes as deep as the tree, which here is a root, then a set, then
                    // template names.
                    FindExpandedNodes(node.Nodes, ref expandedNodes);
                }
            }
        }

        /// <summary>
        /// This method populates the tv with a list of downloaded templates.
        /// </summary>
        private void PopulateTVWithData()
        {
            try
            {
                tvTemplateList.SuspendLayout();
                // Checking and expanding nodes during the rebuild raises AfterCheck and
                // AfterSelect; this flag makes both handlers return without acting.
                m_IsLoading = true;

                // first remember the expanded nodes
                m_ExpandedNodes.Clear();
                // This must run before the Clear below, since it reads expansion state from the
                // nodes about to be discarded.
                FindExpandedNodes(tvTemplateList.Nodes, ref m_ExpandedNodes);

                // now nuke what we have
                tvTemplateList.Nodes.Clear();

                using (ClientDatabaseConnection db = new ClientDatabaseConnection())
                {
                    // prepare a font appropriate for the type specific root nodes, and type specific children nodes
                    System.Drawing.Font fnt = new System.Drawing.Font(tvTemplateList.Font, FontStyle.Underline);

                    // Key and text are the same string, so the lookups below and the Text fallback
                    // in FindExpandedNodes both work. Image index 1 is the folder icon.
                    tvTemplateList.Nodes.Add("Demographic Templates", "Demographic Templates", 1, 1/*"Folder.ico"*/);
                    tvTemplateList.Nodes.Add("Medical Record Templates", "Medical Record Templates", 1, 1/*"Folder.ico"*/);
                    tvTemplateList.Nodes.Add("EHR Template Sets", "EHR Template Sets", 1, 1/*"Folder.ico"*/);

                    TreeNode nodeRoot = tvTemplateList.Nodes["Demographic Templates"];
                    TreeNode nodeRootMr = tvTemplateList.Nodes["Medical Record Templates"];
                    TreeNode nodeRootEHRSet = tvTemplateList.Nodes["EHR Template Sets"];

                    nodeRoot.NodeFont = fnt;
                    nodeRootMr.NodeFont = fnt;
                    nodeRootEHRSet.NodeFont = fnt;

                    // demographic and medical record EMR templates
                    EMRTemplateNamesCollection names = new EMRTemplateNamesCollection(db, null, textBox1.Text);
                    // With no top-level names matching the filter, the tree is hidden and the
                    // no-matches label shown in its place.
                    tvTemplateList.Visible = (names.Count > 0);
                    m_lblNoMatches.Visible = (names.Count == 0);
                    TreeNode nodeName;
                    foreach (EMRTemplateName name in names)
                    {
                        // get the name
                        if (name.IsDemographicTemplate == true)
                        {
                            // The Id is the node key; later Find calls depend on this. Index 0 is
                            // the clipboard icon for demographic templates, and index 2 is used
                            // for the rest.
                            nodeName = nodeRoot.Nodes.Add((name as NGWebObject).Id, (name as NGWebObject).Name, 0, 0 /*"Clipboard.ico"*/);
                        }
                        else
                        {
                            nodeName = nodeRootMr.Nodes.Add((name as NGWebObject).Id, (name as NGWebObject).Name, 2, 2 /*"Provider.ico"*/);
                        }
                        nodeName.Tag = name;
                    }

                    // EMR template sets
                    EMRTemplateSetCollection templateSets = new EMRTemplateSetCollection(db);
                    foreach (EMRTemplateSet set in (templateSets as List<EMRTemplateSet>))
                    {
                        TreeNode nodeTemplateSet = nodeRootEHRSet.Nodes.Add((set as NGWebObject).Id, (set as NGWebObject).Name, 1, 1);
                        nodeTemplateSet.Tag = set;

                        // The filter text is applied inside each set as well, so a set whose
                        // templates all fail the filter ends up childless and is removed below.
                        names = new EMRTemplateNamesCollection(db, set, textBox1.Text);
                        TreeNode nodeTemplateName = null;
                        foreach (EMRTemplateName name in names)
                        {
                            if (name.IsDemographicTemplate == true)
                            {
                                nodeTemplateName = nodeTemplateSet.Nodes.Add((name as NGWebObject).Id, (name as NGWebObject).Name, 0, 0 /*"Clipboard.ico"*/);
                            }
                            else
                            {
                                nodeTemplateName = nodeTemplateSet.Nodes.Add((name as NGWebObject).Id, (name as NGWebObject).Name, 2, 2 /*"Provider.ico"*/);
                            }
                            nodeTemplateName.Tag = name;
                        }
                    }// end foreach (EMRTemplateSet set in templateSets)

                    // Special Handling for current templates that the practice is using
                    foreach (GaldaRelTemplateSetMember setMember in (m_TemplateCollection as List<GaldaRelTemplateSetMember>))
                    {
                        // Members flagged as deleted stay in the collection but are shown
                        // unchecked.
                        if (!setMember.IsDeleted)
                        {
                            // Node keys are Ids, so one member can match several nodes (its
                            // top-level entry and each set that holds it). m_IsLoading is still
                            // set here, so these checks do not reach AfterCheck and do not add the
                            // member to m_TemplateCollection a second time.
                            TreeNode[] foundNodes = tvTemplateList.Nodes.Find(setMember.EMRTemplateId, true);
                            // if found, check it
                            foreach (TreeNode foundNode in foundNodes)
                            {
                                foundNode.Checked = true;
                            }
                        }
                    }

                    // if we remembered any expanded nodes, expand them now
                    foreach (string expandedNode in m_ExpandedNodes)
                    {
                        // A remembered key that no longer exists after filtering returns an empty
                        // array and is skipped.
                        TreeNode[] foundNodes = tvTemplateList.Nodes.Find(expandedNode, true);
                        foreach (TreeNode foundNode in foundNodes)
                        {
                            foundNode.Expand();
                        }
                    }

                    // Now remove any empty nodes
                    if (nodeRoot.Nodes.Count == 0)
                    {
                        nodeRoot.Remove();
                    }
                    if (nodeRootMr.Nodes.Count == 0)
                    {
                        nodeRootMr.Remove();
                    }

                    // finally, collect the sets that came out empty
                    List<TreeNode> items = new List<TreeNode>();
                    foreach (TreeNode node in nodeRootEHRSet.Nodes)
                    {
                        if (node.Nodes.Count == 0)
                        {
                            items.Add(node);
                        }
                    }

                    // delete any sets that came out empty
                    foreach (TreeNode node in items)
                    {
                        node.Remove();
                    }

                    // remove the EMR Template Sets node if it is empty
                    if (nodeRootEHRSet.Nodes.Count == 0)
                    {
                        nodeRootEHRSet.Remove();
                    }

                } // using(GalraNo.NextMD.Data.ClientDatabaseConnection db = new GalraNo.NextMD.Data.ClientDatabaseConnection())
            }
            catch (System.Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
            finally
            {
                // Reset in finally so a failed load cannot leave the tree ignoring every later
                // check and selection.
                m_IsLoading = false;
                tvTemplateList.ResumeLayout();
            }
        }

        /// <summary>
        /// Called on form load
        /// </summary>
        /// <param name="e"></param>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // The Load handler, and with it the first tree population, runs inside base.OnLoad
            // before this directory is set. That order holds up because previews are only drawn
            // later, on selection.
            ocxPreviewOnlineTemplate1.EmrImagesDirectory = Session.EmrImagesDirectory;
        }
        #endregion // methods
        #region properties

        /// <summary>
        /// return the cancel flag 
        /// </summary>
        public bool CancelFlag
        {
            // True unless the user saved; check this before reading SelectedTemplates.
            get { return m_CancelFlag; }
        }

        /// <summary>
        /// collection of templates
        /// </summary>
        public GaldaRelTemplateMemberCollection SelectedTemplates
        {
            get { return m_TemplateCollection; }
            set { m_TemplateCollection = value; }
        }

        #endregion // properties

        #region overrides

        /// <summary>
        /// close the dialog
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }        
        /// <summary>
        /// accept the selection and close the dialog
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnSave_Click(object sender, EventArgs e)
        {
            // Clearing the flag before Close is what tells the caller the selection should be
            // kept.
            m_CancelFlag = false;
            Close();
        }
 
        /// <summary>
        /// Cancel from the menu.
        /// </summary>
        /// <param name="e"></param>
        private void cancelToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The menu items reuse the button handlers, so both paths set the cancel flag the same
            // way.
            btnCancel_Click(sender, e);
        }

        /// <summary>
        /// Save from the menu.
        /// </summary>
        /// <param name="e"></param>
        private void saveToolStripMenuItem_Click(object sender, EventArgs e)
        {
            btnSave_Click(sender, e);
        }
        
        #endregion // overrides
        /// <summary>
        /// when the selection changes
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void tvTemplateList_AfterSelect(object sender, TreeViewEventArgs e)
        {
            try
            {
                // skip this on loading
                if (m_IsLoading)
                    return;

                ocxPreviewOnlineTemplate1.Visible = (e.Node.Tag != null);
                ocxNothingSelected1.Visible = (e.Node.Tag == null);

                // Root folders and set nodes carry no single template to preview.
                if (e.Node.Tag == null)
                {
                    PreviewTemplate(null);
                }
                else if (e.Node.Tag is EMRTemplateSet)
                {
                    PreviewTemplate(null);
                }
                else
                {
                    using (ClientDatabaseConnection db = new ClientDatabaseConnection())
                    {
                        //Retrive EMR Template details based on template name type and template set.
                        EMRTemplatesCollection templates = new EMRTemplatesCollection( db, (EMRTemplateName)e.Node.Tag , Session.EmrImagesDirectory);
                        
                        // When no template rows exist for this name, the nothing-selected panel is
                        // shown.
                        if(templates.Count == 0)
                            PreviewTemplate(null);
                        else
                        {
                            // Trick the loading process to make it think the size of the button is not templatespecific.
                            if (this.HasGaldaRelPopulateBeforeSendButton(templates[0]) == true)
                            {
                                // Each side is raised to at least 400 and never shrunk. For
                                // example, 250 x 600 becomes 400 x 600.
                                templates[0].Width = (templates[0].Width < 400) ? 400 : templates[0].Width;
                                templates[0].Height = (templates[0].Height < 400) ? 400 : templates[0].Height;
                                try
                                {
                                    // Any failure while customizing is ignored, and the template
                                    // is previewed as it is.
                                    templates[0].CustomizeSpecTypeTemplate(db, Session.CurrentPracticeEmrId);
                                }
                                catch (Exception)
                                {
                                }
                            }

                            // Only the first template returned for the name is previewed.
                            PreviewTemplate(templates[0]);
                        }                            
                    }
                }
            }
            catch (System.Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Determines whether the template has a GaldaRelPopulateBeforeSend button on it!
        /// </summary>
        /// <param name="template"></param>
        /// <returns></returns>
        private bool HasGaldaRelPopulateBeforeSendButton(EMRTemplate template)
        {
            bool rc = false;

            // Returns false for a null template or when Fields is null or empty.
            if (template != null && template.Fields != null && template.Fields.Count > 0)
            {
                foreach (KeyValuePair<string, EMRTemplateField> kvp in template.Fields)
                {
                    // Keep the search case insensitive
                    if (kvp.Value.DefaultValue.Equals("GaldaRelPopulateBeforeSend", StringComparison.InvariantCultureIgnoreCase) == true)
                    {
                        rc = true;
                        break;
                    }
                }
            }

            return rc;
        }
        /// <summary>
        /// do this when a node is checked
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void tvTemplateList_AfterCheck(object sender, TreeViewEventArgs e)
        {
            try
            {
                // skip this on loading
                if (m_IsLoading)
                    return;

                // Selecting the node that was checked also brings its preview up through
                // AfterSelect.
                tvTemplateList.SelectedNode = e.Node;

                // Checking a root folder or a set node changes neither the collection nor its
                // children; the preview is simply cleared.
                if (e.Node.Tag == null)
                {
                    PreviewTemplate(null);
                }
                else if (e.Node.Tag is EMRTemplateSet)
                {
                    PreviewTemplate(null);
                }
                else
                {

                    // if it is checked, we want to add it to our collection of templates
                    if (e.Node.Checked)
                    {
                        // The node Tag is always an EMRTemplateName here, because roots and sets
                        // are handled above.
                        m_TemplateCollection.Add(new GaldaRelTemplateSetMember((EMRTemplateName)e.Node.Tag));
                    }
                    // otherwise, we want to remove it from our collection of templates
                    else
                    {
                        m_TemplateCollection.Remove(new GaldaRelTemplateSetMember((EMRTemplateName)e.Node.Tag));
                    }

                    // ok, kinda cool, we also want to propogate the check to the other nodes that appear in the tv since
                    // this is search based - I don't know how to trigger this event manually so i'll do the propogation
                    // manually
                    m_IsLoading = true;
                    // m_IsLoading is raised first so that setting Checked on the other copies does
                    // not re-enter this handler and add or remove the same template again. Find
                    // matches on node keys, which are template name Ids, so one template listed at
                    // the top level and inside several sets is found once per copy.
                    TreeNode[] foundNodes = tvTemplateList.Nodes.Find((e.Node.Tag as EMRTemplateName).Id, true);
                    // if found, check it
                    foreach(TreeNode foundNode in foundNodes)
                    {
                        foundNode.Checked = e.Node.Checked;
                    }
                    m_IsLoading = false;
                }
            }
            catch (System.Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }        
        }

        /// <summary>
        /// Previews a single template in the UI region
        /// </summary>
        /// <param name="template"></param>
        private void PreviewTemplate(EMRTemplate template)
        {
            // The form is disabled while the bitmap is drawn so clicks cannot start another
            // preview. The finally block re-enables it even if drawing throws.
            Cursor = Cursors.WaitCursor;
            Enabled = false;
            try
            {
                // preview the template if any
                ocxPreviewOnlineTemplate1.Visible = (template != null);
                ocxNothingSelected1.Visible = (template == null);
                if (template != null)
                {
                    ocxPreviewOnlineTemplate1.PreviewTemplateBitmap(template);
                }
            }
            finally
            {
                Cursor = Cursors.Default;
                Enabled = true;
            }
        }

        /// <summary>
        /// When somebody hits the filter button, populate the TV and apply the filter
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnFilter_Click(object sender, EventArgs e)
        {
            // Rebuilding keeps checks and expanded nodes, because both are restored from
            // m_TemplateCollection and the saved expansion keys.
            PopulateTVWithData();
        }

        /// <summary>
        /// When somebody hits enter in the filter box, populate the TV and apply the filter
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void textBox1_KeyPress(object sender, KeyPressEventArgs e)
        {
            // The '\r' character is what KeyPress reports for the Enter key.
            if (e.KeyChar == '\r')
            {
                PopulateTVWithData();
            }
        }

        #region Windows Form Designer generated code

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem fileToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem saveToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem cancelToolStripMenuItem;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.TreeView tvTemplateList;
        private ocxPreviewOnlineTemplate ocxPreviewOnlineTemplate1;
        private ocxNothingSelected ocxNothingSelected1;
        private System.Windows.Forms.ImageList imageList1;
        private System.Windows.Forms.Button btnFilter;
        private System.Windows.Forms.TextBox textBox1;
        private System.Windows.Forms.Label m_lblNoMatches;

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

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmSelectEMRTemplate));
            this.btnSave = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.fileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.saveToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cancelToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.m_lblNoMatches = new System.Windows.Forms.Label();
            this.btnFilter = new System.Windows.Forms.Button();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.tvTemplateList = new System.Windows.Forms.TreeView();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.ocxNothingSelected1 = new ocxNothingSelected();
            this.ocxPreviewOnlineTemplate1 = new ocxPreviewOnlineTemplate();
            this.menuStrip1.SuspendLayout();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ocxNothingSelected1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ocxPreviewOnlineTemplate1)).BeginInit();
            this.SuspendLayout();
            // 
            // btnSave
            // 
            resources.ApplyResources(this.btnSave, "btnSave");
            this.btnSave.Font = Settings.Default.Std_Button_Font;
            this.btnSave.Name = "btnSave";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.Font = Settings.Default.Std_Button_Font;
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // menuStrip1
            // 
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.fileToolStripMenuItem});
            resources.ApplyResources(this.menuStrip1, "menuStrip1");
            this.menuStrip1.Name = "menuStrip1";
            // 
            // fileToolStripMenuItem
            // 
            this.fileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.saveToolStripMenuItem,
            this.cancelToolStripMenuItem});
            this.fileToolStripMenuItem.Name = "fileToolStripMenuItem";
            resources.ApplyResources(this.fileToolStripMenuItem, "fileToolStripMenuItem");
            // 
            // saveToolStripMenuItem
            // 
            this.saveToolStripMenuItem.Name = "saveToolStripMenuItem";
            resources.ApplyResources(this.saveToolStripMenuItem, "saveToolStripMenuItem");
            this.saveToolStripMenuItem.Click += new System.EventHandler(this.saveToolStripMenuItem_Click);
            // 
            // cancelToolStripMenuItem
            // 
            this.cancelToolStripMenuItem.Name = "cancelToolStripMenuItem";
            resources.ApplyResources(this.cancelToolStripMenuItem, "cancelToolStripMenuItem");
            this.cancelToolStripMenuItem.Click += new System.EventHandler(this.cancelToolStripMenuItem_Click);
            // 
            // splitContainer1
            // 
            resources.ApplyResources(this.splitContainer1, "splitContainer1");
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.m_lblNoMatches);
            this.splitContainer1.Panel1.Controls.Add(this.btnFilter);
            this.splitContainer1.Panel1.Controls.Add(this.textBox1);
            this.splitContainer1.Panel1.Controls.Add(this.tvTemplateList);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.ocxNothingSelected1);
            this.splitContainer1.Panel2.Controls.Add(this.ocxPreviewOnlineTemplate1);
            // 
            // m_lblNoMatches
            // 
            resources.ApplyResources(this.m_lblNoMatches, "m_lblNoMatches");
            this.m_lblNoMatches.BackColor = System.Drawing.SystemColors.Window;
            this.m_lblNoMatches.Name = "m_lblNoMatches";
            // 
            // btnFilter
            // 
            resources.ApplyResources(this.btnFilter, "btnFilter");
            this.btnFilter.Name = "btnFilter";
            this.btnFilter.UseVisualStyleBackColor = true;
            this.btnFilter.Click += new System.EventHandler(this.btnFilter_Click);
            // 
            // textBox1
            // 
            resources.ApplyResources(this.textBox1, "textBox1");
            this.textBox1.Name = "textBox1";
            this.textBox1.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox1_KeyPress);
            // 
            // tvTemplateList
            // 
            resources.ApplyResources(this.tvTemplateList, "tvTemplateList");
            this.tvTemplateList.CheckBoxes = true;
            this.tvTemplateList.HideSelection = false;
            this.tvTemplateList.ImageList = this.imageList1;
            this.tvTemplateList.Name = "tvTemplateList";
            this.tvTemplateList.AfterCheck += new System.Windows.Forms.TreeViewEventHandler(this.tvTemplateList_AfterCheck);
            this.tvTemplateList.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.tvTemplateList_AfterSelect);
            // 
            // imageList1
            // 
            this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList1.Images.SetKeyName(0, "Clipboard.ico");
            this.imageList1.Images.SetKeyName(1, "Folder.ico");
            this.imageList1.Images.SetKeyName(2, "Provider.ico");
            // 
            // ocxNothingSelected1
            // 
            this.ocxNothingSelected1.HeaderLabel = "Select a Template";
            this.ocxNothingSelected1.InstructionsText = "Select a template on your left to preview it here.";
            resources.ApplyResources(this.ocxNothingSelected1, "ocxNothingSelected1");
            this.ocxNothingSelected1.Name = "ocxNothingSelected1";
            // 
            // ocxPreviewOnlineTemplate1
            // 
            resources.ApplyResources(this.ocxPreviewOnlineTemplate1, "ocxPreviewOnlineTemplate1");
            this.ocxPreviewOnlineTemplate1.BackColor = System.Drawing.Color.White;
            this.ocxPreviewOnlineTemplate1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.ocxPreviewOnlineTemplate1.EmrImagesDirectory = null;
            this.ocxPreviewOnlineTemplate1.Name = "ocxPreviewOnlineTemplate1";
            // 
            // frmSelectEMRTemplate
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.splitContainer1);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.menuStrip1);
            this.MainMenuStrip = this.menuStrip1;
            this.MaximizeBox = false;
            this.Name = "frmSelectEMRTemplate";
            this.PersistState = true;
            this.Load += new System.EventHandler(this.frmSelectEMRTemplate_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmSelectEMRTemplate_FormClosing);
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel1.PerformLayout();
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ocxNothingSelected1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ocxPreviewOnlineTemplate1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

    }

    internal class frmSelectIMHForm : FormBase
    {
        public frmSelectIMHForm()
        {
            InitializeComponent();
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // The list is populated before the handler is attached. Since this runs in OnLoad, the
            // handler is attached once per load.
            m_ocxIMH.Populate();
            m_ocxIMH.DoubleClick += new EventHandler(m_ocxIMH_DoubleClick);
        }

        // We don't really need the double click functionality but let's have it anyway!
        private void m_ocxIMH_DoubleClick(object sender, EventArgs e)
        {
            // Double-clicking gives the same result as pressing OK, so callers see DialogResult.OK
            // either way.
            this.DialogResult = m_btnOK.DialogResult;
            Close();
        }
 
        public int SelectedId
        {
            // The value passes straight through to the tree control; the designer starts it at -1.
            get { return m_ocxIMH.SelectedId; }
            set { m_ocxIMH.SelectedId = value; }
        }

        public string SelectedText
        {
            get { return m_ocxIMH.SelectedText; }
        }

        private void m_btnOK_Click(object sender, EventArgs e)
        {
            this.DialogResult = m_btnOK.DialogResult;
            Close();
        }

        private void m_btnCancel_Click(object sender, EventArgs e)
        {
            // The result comes from the button's own DialogResult, so this matches closing through
            // CancelButton with Escape.
            this.DialogResult = m_btnCancel.DialogResult;
            Close();
        }

        #region Windows Form Designer generated code

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Panel m_pnlFormFill;
        private ocxPracticeIMHTreeView m_ocxIMH;
        private System.Windows.Forms.FlowLayoutPanel m_pnlFormBottom;
        private System.Windows.Forms.Button m_btnCancel;
        private System.Windows.Forms.Button m_btnOK;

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

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.m_pnlFormFill = new System.Windows.Forms.Panel();
            this.m_ocxIMH = new ocxPracticeIMHTreeView();
            this.m_pnlFormBottom = new System.Windows.Forms.FlowLayoutPanel();
            this.m_btnCancel = new System.Windows.Forms.Button();
            this.m_btnOK = new System.Windows.Forms.Button();
            this.m_pnlFormFill.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxIMH)).BeginInit();
            this.m_pnlFormBottom.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_pnlFormFill
            // 
            this.m_pnlFormFill.Controls.Add(this.m_ocxIMH);
            this.m_pnlFormFill.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_pnlFormFill.Location = new System.Drawing.Point(0, 0);
            this.m_pnlFormFill.Name = "m_pnlFormFill";
            this.m_pnlFormFill.Size = new System.Drawing.Size(318, 277);
            this.m_pnlFormFill.TabIndex = 0;
            // 
            // m_ocxIMH
            // 
            this.m_ocxIMH.AllowDrop = true;
            this.m_ocxIMH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_ocxIMH.CurrentNode = null;
            this.m_ocxIMH.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ocxIMH.DragAndDropEventsEnabled = false;
            this.m_ocxIMH.ExpandAll = false;
            this.m_ocxIMH.Location = new System.Drawing.Point(0, 0);
            this.m_ocxIMH.Mode = ocxPracticeIMHTreeView.Modes.Practice;
            this.m_ocxIMH.Name = "m_ocxIMH";
            this.m_ocxIMH.ReadOnly = true;
            this.m_ocxIMH.SelectedId = -1;
            this.m_ocxIMH.Size = new System.Drawing.Size(318, 277);
            this.m_ocxIMH.TabIndex = 0;
            // 
            // m_pnlFormBottom
            // 
            this.m_pnlFormBottom.Controls.Add(this.m_btnCancel);
            this.m_pnlFormBottom.Controls.Add(this.m_btnOK);
            this.m_pnlFormBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.m_pnlFormBottom.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft;
            this.m_pnlFormBottom.Location = new System.Drawing.Point(0, 277);
            this.m_pnlFormBottom.Name = "m_pnlFormBottom";
            this.m_pnlFormBottom.Size = new System.Drawing.Size(318, 30);
            this.m_pnlFormBottom.TabIndex = 1;
            this.m_pnlFormBottom.WrapContents = false;
            // 
            // m_btnCancel
            // 
            this.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.m_btnCancel.Font = Settings.Default.Std_Button_Font;
            this.m_btnCancel.Location = new System.Drawing.Point(255, 3);
            this.m_btnCancel.Name = "m_btnCancel";
            this.m_btnCancel.Size = new System.Drawing.Size(60, 25);
            this.m_btnCancel.TabIndex = 0;
            this.m_btnCancel.Text = "Cancel";
            this.m_btnCancel.UseVisualStyleBackColor = true;
            this.m_btnCancel.Click += new System.EventHandler(this.m_btnCancel_Click);
            // 
            // m_btnOK
            // 
            this.m_btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.m_btnOK.Font = Settings.Default.Std_Button_Font;
            this.m_btnOK.Location = new System.Drawing.Point(189, 3);
            this.m_btnOK.Name = "m_btnOK";
            this.m_btnOK.Size = new System.Drawing.Size(60, 25);
            this.m_btnOK.TabIndex = 1;
            this.m_btnOK.Text = "OK";
            this.m_btnOK.UseVisualStyleBackColor = true;
            this.m_btnOK.Click += new System.EventHandler(this.m_btnOK_Click);
            // 
            // frmSelectIMHForm
            // 
            this.AcceptButton = this.m_btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.m_btnCancel;
            this.ClientSize = new System.Drawing.Size(318, 307);
            this.Controls.Add(this.m_pnlFormFill);
            this.Controls.Add(this.m_pnlFormBottom);
            this.MaximizeBox = false;
            this.Name = "frmSelectIMHForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Select An Interactive Medical Form";
            this.m_pnlFormFill.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxIMH)).EndInit();
            this.m_pnlFormBottom.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
