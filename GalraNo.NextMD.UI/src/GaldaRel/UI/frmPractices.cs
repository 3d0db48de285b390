/*
 * A settings form that shows an enterprise as the root of a tree, with the current practice below
 * it, and swaps one editor control into the right-hand panel to match the selected node. Under the
 * practice are its locations, web and email text templates (email templates grouped by subject
 * line), and standard responses grouped by subcategory. OnLoad fetches a PracticesDataModel from
 * the session, builds the tree with PopulateTree and calls SyncWithModel, which routes on
 * TreeNodeData.NodeType to one SyncWithModel*State method. Editor DataChanged events reach
 * Multiple_DataChanged, which marks the form Dirty and syncs again, and tree selections are pushed
 * onto an UndoManager. Save validates and persists the model, writes it back to the session and
 * raises SessionChanged; closing while dirty asks whether to save first.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Auditing;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.UI.Common;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Util;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// Form for one enterprise and its current practice. All tree handlers are attached and
    /// detached through TreeEventsEnabled, so code that changes the tree can turn them off and put
    /// back the previous state afterwards.
    /// </summary>
    [System.ComponentModel.DesignerCategory("Form")]
    internal class frmPractices : FormBase
    {
        /// <summary>
        /// Image list keys. LoadImageList registers them, and tree nodes refer to them through
        /// ImageKey, SelectedImageKey and StateImageKey.
        /// </summary>
        private const String imgDefaultResponse = "defaultResponse";		//Key for image list. imgTxtTemplate defined in constants.
        private const String imgEmails = "imgEmails";
        private const String imgEmail = "imgEmail";
        private const String imgCustomization = "imgCustomization";
        private const String imgWebCustomization = "imgWebCustomization";
        /// <summary>
        /// imgSubCategory holds the same key string as imgCustomization, so both name one key in
        /// the image list.
        /// </summary>
        private const String imgSubCategory = "imgCustomization";
        //constant associated with Defects 1036 and 2258
        private const DefaultResponseCategory dfltCategory = DefaultResponseCategory.Standard;
        /// <summary>
        /// Passed on as the ignoreCase argument of the string comparisons. Being false, subcategory
        /// names and generated response names are matched case-sensitively, and SubCategories is
        /// used rather than SubCategoriesIgnoreCase.
        /// </summary>
        private const bool m_caseInsensitiveFlag = false;
        /// <summary>
        /// The "Standard Responses" node. IsResponsesRootNode walks up to this node to decide
        /// whether a node belongs to the responses subtree, and the field is repointed whenever
        /// that subtree is rebuilt.
        /// </summary>
        private TreeNode m_ResponsesNode;
        /// <summary>
        /// Model loaded in OnLoad. Every editor and tree operation reads from it and writes to it,
        /// and Save persists it.
        /// </summary>
        private PracticesDataModel m_Model;
        /// <summary>
        /// Backing field for TreeEventsEnabled. It records whether the tree handlers are currently
        /// attached.
        /// </summary>
        private bool m_TreeEventsEnabled;
        /// <summary>
        /// Filled from a resource string in LoadResStrings.
        /// </summary>
        private string m_RightHeaderFormat;
        /// <summary>
        /// Undo stack for tree selections. GetService hands it out when asked for an UndoManager.
        /// </summary>
        private UndoManager m_UndoManager;
        /// <summary>
        /// The five editor controls are created once in OnLoad and reused; each sync method docks
        /// one of them into m_pnlRightFill.
        /// </summary>
        private ocxEnterprise m_ocxEnterprise;
        private ocxLocation m_ocxLocation;
        private ocxPractice m_ocxPractice;
        private DefaultResponseTemplateEditor m_ocxDefatulResponseEditor;
        private EmailTemplateEditor m_ocxEmailTemplateEditor;
        /// <summary>
        /// Previous selection. It becomes the "from" node of the next TreeViewSelectNodeCmd pushed
        /// in AfterSelect.
        /// </summary>
        private TreeNode m_LastSelectedNode;
        /// <summary>
        /// Backing field for Dirty. It decides whether FormClosing asks about unsaved changes.
        /// </summary>
        private bool m_Dirty;
        /// <summary>
        /// Callbacks run after a successful save, inside the audit try block.
        /// </summary>
        private List<Action> AuditActions;

        public frmPractices()
        {
            // InitializeComponent has to run first, because LoadImageList fills imageList1, which
            // it creates.
            InitializeComponent();
            m_UndoManager = new UndoManager();
            // Keeps the undo and redo buttons and menu items enabled in step with the stack sizes
            // each time a command is pushed.
            m_UndoManager.AfterCommandPushed += m_UndoManager_AfterCommandPushed;
            this.FormClosing += frmPractices_FormClosing;            
            m_Dirty = false;
            LoadImageList();
        }

        /// <summary>
        /// Only MDI-parent, user and owner closes reach the unsaved-changes prompt. A Task Manager
        /// close or any other reason returns at once, so the form closes without asking.
        /// </summary>
        private void frmPractices_FormClosing(object sender, FormClosingEventArgs e)
        {
            switch (e.CloseReason)
            {
                case CloseReason.MdiFormClosing:
                    break;
                case CloseReason.UserClosing:
                    break;
                case CloseReason.TaskManagerClosing:
                    return;
                case CloseReason.FormOwnerClosing:
                    break;
                default:
                    return;
            }

            // When the form is clean no prompt appears, and e.Cancel keeps its incoming value.
            if (this.Dirty)
            {
                switch (WarnClosingWhileDirty())
                {
                    case UnsavedChangesOptions.SaveAndClose:
                        // A failed save, through validation errors or an exception, cancels the
                        // close so the user can correct the data shown in the error dialog.
                        e.Cancel = !this.Save();
                        break;
                    case UnsavedChangesOptions.DiscardChangesAndClose:
                        e.Cancel = false;
                        break;
                    case UnsavedChangesOptions.RemainOpen:
                        e.Cancel = true;
                        break;
                }
            }
        }

        protected override void OnLoad(System.EventArgs e)
        {
            base.OnLoad(e);
            // The session is fetched before the DesignMode check. It is used only after that
            // check, because no session exists in the designer.
            GaldaRelSessionGlobals session = (GaldaRelSessionGlobals)this.GetService(typeof(GaldaRelSessionGlobals));

            if (this.DesignMode)
                return;

            try
            {
                // Each editor fills the right panel and scrolls. Only one of them is in
                // m_pnlRightFill at a time; the SyncWithModel*State methods swap them.
                this.Icon = GalraNo.GaldaRel.UI.Properties.Resources.icoPractice;
                m_ocxEnterprise = new ocxEnterprise();
                m_ocxEnterprise.AutoScroll = true;
                m_ocxEnterprise.Dock = DockStyle.Fill;
                m_ocxEnterprise.Enabled = true;
                m_ocxEnterprise.Visible = true;
                m_ocxPractice = new ocxPractice();
                m_ocxPractice.AutoScroll = true;
                m_ocxPractice.Dock = DockStyle.Fill;
                m_ocxPractice.Enabled = true;
                m_ocxPractice.Visible = true;
                m_ocxLocation = new ocxLocation();
                m_ocxLocation.AutoScroll = true;
                m_ocxLocation.Dock = DockStyle.Fill;
                m_ocxLocation.Enabled = true;
                m_ocxLocation.Visible = true;
                m_ocxEmailTemplateEditor = new EmailTemplateEditor();
                m_ocxEmailTemplateEditor.AutoScroll = true;
                m_ocxEmailTemplateEditor.Dock = DockStyle.Fill;
                m_ocxEmailTemplateEditor.Enabled = true;
                m_ocxEmailTemplateEditor.Visible = true;
                m_ocxDefatulResponseEditor = new DefaultResponseTemplateEditor();
                m_ocxDefatulResponseEditor.AutoScroll = true;
                m_ocxDefatulResponseEditor.Dock = DockStyle.Fill;
                m_ocxDefatulResponseEditor.Enabled = true;
                m_ocxDefatulResponseEditor.Visible = true;

                // CurrentPractice has no Id if this is a first-use scenario (after database is created but before a practice is
                // saved).  Save it.
                GaldaRelPractice practiceClone = (GaldaRelPractice)((ICloneable)session.CurrentPractice).Clone();
                // A practice without an Id has never been saved. Saving the clone first gives it
                // an Id, and LoadDefaultResponseNodes needs that Id, since it returns early when
                // ownerId is empty. The saved clone then replaces the session's practice.
                if (String.IsNullOrEmpty(practiceClone.Id))
                {
                    using (ClientDatabaseConnection cn = new ClientDatabaseConnection())
                    {
                        practiceClone.Save(cn, session.CurrentUser);
                        session.CurrentPractice = practiceClone;
                    }
                }

                // The model is given clones of the session's enterprise and practice. Save later
                // assigns the model's objects back to the session.
                m_Model = new PracticesDataModel();
                m_Model.GaldaRelSystem = session.CurrentSystem;
                using (ClientDatabaseConnection cn = new ClientDatabaseConnection())
                    m_Model.Fetch(cn, (GaldaRelEnterprise)((ICloneable)session.CurrentEnterprise).Clone(), (GaldaRelPractice)((ICloneable)session.CurrentPractice).Clone());

                // PopulateTree selects the enterprise root. The practice node is then selected
                // when it exists, so the first view is the practice editor.
                PopulateTree();
                if (m_Tree.Nodes.Count > 0 && m_Tree.Nodes[0].Nodes.Count > 0)
                    m_Tree.SelectedNode = m_Tree.Nodes[0].Nodes[0];
                // TreeEventsEnabled is still false here, so changing SelectedNode above fired no
                // AfterSelect; this call shows the matching editor instead.
                SyncWithModel(); // Make sure form is in correct state.

                // Turning the events on earlier would let AfterSelect run on the selections made
                // above, syncing a second time and pushing them onto the undo stack.
                this.TreeEventsEnabled = true;  // NOTE: This needs to be after everything is "synced", because treeview_AfterSelect event messes all that up.
                // The toolbar button and the menu item share one handler for Save, one for Undo
                // and one for Redo.
                m_btnSave.Click += m_btnSave_Click;
                m_mnuSave.Click += m_btnSave_Click;
                m_btnUndo.Click += m_btnUndo_Click;
                m_btnRedo.Click += m_btnRedo_Click;
                m_mnuUndo.Click += m_btnUndo_Click;
                m_mnuRedo.Click += m_btnRedo_Click;
            }
            catch (Exception ee)
            {
                // Any load failure is reported with the GUI shown, and the form is closed, because
                // it cannot work without a fetched model.
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ee);
                this.Close();
            }  
        }

        /// <summary>
        /// Adds the node icons under their key constants. imgCustomization is added twice, once
        /// with a properties image and once with a folder image.
        /// </summary>
        private void LoadImageList()
        {
            imageList1.Images.Add(imgDefaultResponse, GalraNo.GaldaRel.UI.Properties.Resources.stock_data_edit_link_16_5);
            imageList1.Images.Add(imgEmails, GalraNo.GaldaRel.UI.Properties.Resources.png_stock_form_letter_dialog_16_5);
            imageList1.Images.Add(imgEmail, GalraNo.GaldaRel.UI.Properties.Resources.png_link_email_16_4);
            imageList1.Images.Add(imgCustomization, GalraNo.GaldaRel.UI.Properties.Resources.png_stock_menu_properties);
            imageList1.Images.Add(imgWebCustomization, GalraNo.GaldaRel.UI.Properties.Resources.png_drafts_16_12);
            imageList1.Images.Add(imgCustomization, GalraNo.GaldaRel.UI.Properties.Resources.icoFolder);
        }

        /// <summary>
        /// Empty override, so the base class check has no effect for this form.
        /// </summary>
        protected override void CheckIfNextMDConfigured()
        {
        }

        void m_btnSave_Click(object sender, System.EventArgs e)
        {
            // The return value is dropped. On failure Save has already set the status text and
            // shown the errors dialog.
            Save();
        }

        protected override object GetService(Type service)
        {
            // Lets the form's children find this form's undo stack through the service lookup.
            // Every other service request, such as the session in OnLoad, goes to the base class.
            if (service == typeof(UndoManager))
                return m_UndoManager;

            return base.GetService(service);
        }

        /// <summary>
        /// Populates strings using Resources object. Allows for localization.
        /// </summary>
        protected override void LoadResStrings()
        {
            // The format is read here but not used by the sync methods, which format the header
            // from the resource strings directly.
            m_RightHeaderFormat = GalraNo.GaldaRel.UI.Properties.Resources.frmPractices_m_lblRightHeader_Enterprise_Text;
        }



        /// <summary>
        /// Plain node with no Tag. AfterSelect treats such nodes as group headers and shows
        /// lblPracticeDemo.
        /// </summary>
        private TreeNode NewTreeNode(String text)
        {
            return new TreeNode { Text = text };
        }

        /// <summary>
        /// Node for a model object. Its Tag gives a TreeNodeData whose NodeType comes from the
        /// object's runtime type.
        /// </summary>
        private TreeNode NewTreeNode(NGWebObject obj)
        {
            return new TreeNode { Text = obj.Name, Tag = new TreeNodeData(obj) };
        }

        /// <summary>
        /// Like the overload above, but it also sets all three image keys. Callers that pass null
        /// set ImageKey afterwards.
        /// </summary>
        private TreeNode NewTreeNode(NGWebObject obj, string imgKey)
        {
            return new TreeNode { Text = obj.Name, Tag = new TreeNodeData(obj), ImageKey = imgKey, SelectedImageKey = imgKey, StateImageKey = imgKey };
        }

        private void PopulateTree()
        {
            
            // Saves the current event state and disables the handlers, so building the tree and
            // selecting the root fire no AfterSelect or undo pushes. The finally block puts the
            // saved state back.
            bool b = TreeEventsEnabled;
            TreeEventsEnabled = false;

            m_Tree.SuspendLayout();
            try
            {
                TreeNode rootNode = NewTreeNode(m_Model.CurrentEnterprise.Name);
                // A Tag holding only the enterprise gives NodeType Enterprise; adding the practice
                // gives Practice; adding a location gives Location.
                rootNode.Tag = new TreeNodeData(m_Model.CurrentEnterprise, null, null);

                TreeNode practNode = NewTreeNode(m_Model.CurrentPractice.Name);
                practNode.Tag = new TreeNodeData(m_Model.CurrentEnterprise, m_Model.CurrentPractice, null);

                TreeNode locationRootNode;
                TreeNode locationNode;
                // Group header without a Tag. Selecting it shows lblPracticeDemo instead of an
                // editor.
                locationRootNode = new TreeNode("Schedulable Locations");
                practNode.Nodes.Add(locationRootNode);
                foreach (GaldaRelLocation oLoc in m_Model.Locations)
                {
                    // Only locations whose PracticeID equals the current practice's PracticeId are
                    // listed, though the model may hold others.
                    if (oLoc.PracticeID == m_Model.CurrentPractice.PracticeId)
                    {
                        locationNode = NewTreeNode(oLoc.Name);
                        // AfterSelect copies this Location into m_Model.CurrentLocation, which
                        // SyncWithModelLocationState then edits.
                        locationNode.Tag = new TreeNodeData(m_Model.CurrentEnterprise, m_Model.CurrentPractice, oLoc);
                        locationRootNode.Nodes.Add(locationNode);
                    }
                }

                TreeNode bin_msgsRootNode = new TreeNode("Web Customization");
                bin_msgsRootNode.ImageKey = imgCustomization;
                bin_msgsRootNode.SelectedImageKey = imgCustomization;
                practNode.Nodes.Add(bin_msgsRootNode);

                TreeNode msgRootNode = new TreeNode("Email Customization");
                msgRootNode.ImageKey = imgCustomization;
                msgRootNode.SelectedImageKey = imgCustomization;
                practNode.Nodes.Add(msgRootNode);

                TreeNode parentNode;
                TreeNode emailNode;
                foreach (GaldaRelPracticeWebText brilelixTxt in m_Model.CurrentPractice.WebTexts)
                {
                    // The text named CancelPopupReason (compared case-insensitively) gets no node
                    // at all.
                    if (string.Compare(brilelixTxt.Name, GaldaRelPracticeWebTextItems.CancelPopupReason.ToString(), true) != 0)
                    {
                        //Logic added to divide web and email templates.
                        if (!String.IsNullOrEmpty(brilelixTxt.SubjectLine))
                        {
                            if (msgRootNode.Nodes.ContainsKey(brilelixTxt.SubjectLine))
                            {
                                parentNode = msgRootNode.Nodes[brilelixTxt.SubjectLine];
                                // A group keeps the default icon until a second template with the
                                // same subject line arrives, and then switches to the multi-email
                                // icon.
                                parentNode.ImageKey = imgEmails;
                                parentNode.SelectedImageKey = imgEmails;
                            }
                            else
                            {
                                parentNode = msgRootNode.Nodes.Add(brilelixTxt.SubjectLine, brilelixTxt.SubjectLine);
                            }
                        }
                        else
                        {
                            // Texts with no subject line are web texts. Those whose name contains
                            // "DISCLAIMER" in any letter case are skipped; the rest go under Web
                            // Customization.
                            if (brilelixTxt.Name.ToUpper().Contains("DISCLAIMER")) continue;
                            else parentNode = bin_msgsRootNode;
                        }

                        // The leaf icon follows the same split: web icon when there is no subject
                        // line, email icon when there is one.
                        emailNode = NewTreeNode(brilelixTxt, String.IsNullOrEmpty(brilelixTxt.SubjectLine) ? imgWebCustomization : imgEmail);
                        parentNode.Nodes.Add(emailNode);
                    }
                }

                LoadDefaultResponseNodes(practNode);
                bin_msgsRootNode.Collapse();
                // ExpandAll opens every descendant of the practice node. Collapse(false) then
                // closes Email Customization and all of its subject groups.
                practNode.ExpandAll();
                msgRootNode.Collapse(false);

                rootNode.Nodes.Add(practNode);
                m_Tree.Nodes.Add(rootNode);
                // The root is selected here while the events are off. OnLoad moves the selection
                // to the practice node afterwards.
                m_Tree.SelectedNode = m_Tree.Nodes[0];
                m_LastSelectedNode = m_Tree.SelectedNode;
            }
            catch(Exception e)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
            }
            finally
            {
                m_Tree.ResumeLayout(true);
                TreeEventsEnabled = b;
            }
        }   
        
        /// <summary>
        /// Builds the "Standard Responses" node under the practice node and fills it with
        /// hideCategories set to true, so subcategory nodes hang directly beneath it.
        /// SyncWithModelDefaultResponse calls this again to rebuild the subtree, which is why the
        /// field is reassigned on each call.
        /// </summary>
        private void LoadDefaultResponseNodes(TreeNode root)
        {
            TreeNode responsesNode = new TreeNode("Standard Responses");
            responsesNode.StateImageKey = imgCustomization;
            responsesNode.SelectedImageKey = imgCustomization;
            responsesNode.ImageKey = imgCustomization;
            root.Nodes.Add(responsesNode);
            //save the reference for future uses. Will be used in events such as edit response.
            m_ResponsesNode = responsesNode;
            LoadDefaultResponseNodes(responsesNode, m_Model.DefaultResponsesList, null, m_Model.CurrentPractice.Id, m_caseInsensitiveFlag, true);           
        }

        private void LoadDefaultResponseNodes(TreeNode root, GaldaRelPracticeDefaultResponseCategory cat, GaldaRelPracticeDefaultResponseCollection responses)
        {
            // Variant for one category object: it fills from cat.Responses under a node named
            // after the category. The responses argument is not read.
            LoadDefaultResponseNodes(root, cat.Responses, cat.Name, m_Model.CurrentPractice.Id, m_caseInsensitiveFlag, true);
        }

        private void LoadDefaultResponseNodes(TreeNode rootNode, 
                                              GaldaRelPracticeDefaultResponseCollection responses, 
                                              string categName, 
                                              string ownerId, 
                                              Boolean caseInsensitiveFlag, 
                                              Boolean hideCategories)
        {            
            // Responses are owned by the practice Id. When it is empty nothing is added, leaving
            // the parent node without children.
            if (string.IsNullOrEmpty(ownerId))
                return;

            // Responses shown at the top level, either general ones or ones with an empty
            // subcategory. They are gathered across all subcategories, sorted, and inserted above
            // the subcategory nodes at the end.
            List<TreeNode> generalSubCategories = new List<TreeNode>();
            TreeNode subCategoryNode;

            // With hideCategories the subcategory nodes go straight under rootNode; otherwise a
            // node named categName is inserted between them.
            if (hideCategories)
            {
                subCategoryNode = rootNode;
            }
            else
            {
                subCategoryNode = new TreeNode(categName);
                subCategoryNode.StateImageKey = subCategoryNode.SelectedImageKey = subCategoryNode.ImageKey = imgCustomization;                
                rootNode.Nodes.Add(subCategoryNode);
            }

            string[] subCategories = caseInsensitiveFlag ? responses.SubCategoriesIgnoreCase(ownerId) : responses.SubCategories(ownerId);
            TreeNode subGeneralCategoryNode;
            foreach (string categ in subCategories)
            {
                // Subcategory nodes carry the name as a string Tag. Throughout the form a string
                // Tag marks a category node: label edits, renames and deletes test for it, and
                // AfterSelect shows no editor for it.
                subGeneralCategoryNode = new TreeNode(categ);
                subGeneralCategoryNode.Tag = categ;
                subGeneralCategoryNode.SelectedImageKey = subGeneralCategoryNode.StateImageKey = subGeneralCategoryNode.ImageKey = imgCustomization;
                // The key "Responses_" + name lets Nodes.Find locate the category node later, in
                // SaveDefaultResponse and after a rebuild.
                subGeneralCategoryNode.Name = GetCategoryKey(categ);
                if(!string.IsNullOrEmpty(subGeneralCategoryNode.ToolTipText))
                    subGeneralCategoryNode.ToolTipText = subGeneralCategoryNode.ToolTipText.Substring(0, 50);

                //dot load "Uncategorized node" because it's added by default.
                if (string.Compare(categ, "Uncategorized", true) != 0)
                    subCategoryNode.Nodes.Add(subGeneralCategoryNode);

                GaldaRelPracticeDefaultResponse[] generalSubCategoryResponses = responses.SelectBySubCategory(categ, ownerId);

                //#defect 1036. Put uncategorized response as general response items.
                if (categ == "Uncategorized") 
                {
                    GaldaRelPracticeDefaultResponse[] uncategorizedResponses = responses.SelectBySubCategory(string.Empty, ownerId);                    
                    if (uncategorizedResponses.Length > 0)
                    {                        
                        List<GaldaRelPracticeDefaultResponse> combinedResponses = new List<GaldaRelPracticeDefaultResponse>(generalSubCategoryResponses);
                        combinedResponses.AddRange(uncategorizedResponses);
                        generalSubCategoryResponses = combinedResponses.ToArray();
                    }
                }

                //# if retrieved "general" response items are empty try to retrieve them using different approach.
                if (generalSubCategoryResponses.Length == 0)
                {
                    List<GaldaRelPracticeDefaultResponse> genSubCategoryResponses = new List<GaldaRelPracticeDefaultResponse>();
                    foreach (GaldaRelPracticeDefaultResponse resp in responses)
                    {
                        if (resp.OwnerId == ownerId && resp.SubCategory.Trim() == categ)
                        {
                            genSubCategoryResponses.Add(resp);
                        }
                    }
                    if (genSubCategoryResponses.Count > 0)
                    {
                        generalSubCategoryResponses = genSubCategoryResponses.ToArray();
                    }
                }

                foreach (GaldaRelPracticeDefaultResponse resp in generalSubCategoryResponses)
                {
                    // Responses flagged IsSubcategoryResponse get no node.
                    if (!resp.IsSubcategoryResponse)
                    {                        
                        TreeNode subRespNode = NewTreeNode(resp, null);
                        subRespNode.Tag = new TreeNodeData(resp);
                        subRespNode.Name = resp.Id;
                        if(!string.IsNullOrEmpty(subRespNode.ToolTipText))
                            subRespNode.ToolTipText = subRespNode.ToolTipText.Substring(0, 50);
                        subRespNode.ImageKey  = subRespNode.StateImageKey = imgDefaultResponse;
                        // General or subcategory-less responses wait in generalSubCategories for
                        // the top level; the others become children of the current subcategory
                        // node.
                        if (resp.IsGeneralSubcategoryResponse || string.IsNullOrEmpty(resp.SubCategory))
                        {
                            generalSubCategories.Add(subRespNode);
                        }
                        else
                        {
                            subGeneralCategoryNode.Nodes.Add(subRespNode);
                        }
                    }
                }
            }


            //#defect 2584. Added sorting order to preserve original items order.
            //Gen items doesn't contain original order of responses.            
            generalSubCategories.Sort(delegate(TreeNode node1, TreeNode node2)
            {
                return string.Compare(node1.Text, node2.Text, false);
            }
            );

            //#defect 1036. Put uncategorized responses to the top of tree and old items to the bottom.
            //#defect 2584. Inserted items in the reversed order
            for (int i = generalSubCategories.Count - 1; i >= 0; i--)
            {
                subCategoryNode.Nodes.Insert(0, generalSubCategories[i]);
            }
        }


        /// <summary>
        /// This is the main function that synchronizes the view with the model.  This is the only function you
        /// need to call to get the form into the correct state.  i.e. Everything you need to do (in code) can be
        /// done by setting the model into a new state.  This function will then make everything match up.
        /// </summary>
        private void SyncWithModel()
        {
            
            bool previousTreeEventsEnabledState = TreeEventsEnabled;
            // Handlers are off while syncing, so the SelectedNode and Text changes made by the
            // sync methods, including the rebuild in SyncWithModelDefaultResponse, do not start
            // another AfterSelect.
            TreeEventsEnabled = false;

            try
            {
                // If we haven't yet saved this state to the database, enable the save button, and change the
                // message to let the user know they can save now.
                if (m_Model.AnythingIsNew)
                {
                    // Save is enabled here only while the model reports new objects. In other
                    // cases its enabled state is left as it was.
                    m_btnSave.Enabled = true;
                    m_mnuSave.Enabled = true;
                    m_StatusText.Text = m_sPracticeNotConfigured.Value;
                }

                // If you are wondering why we don't have a datamodel.CurrentNode property, it is because we
                // must determine that current node from the treeview control itself.  You could sink the BeforeSelect event to
                // validate whether the node should be allowed to change or not, but it's just as easy to let it change,
                // and then ask the UI what got selected.
                TreeNodeData NodeTag = (TreeNodeData)m_Tree.SelectedNode.Tag;
                switch (NodeTag.NodeType)
                {
                    case TreeNodeData.NodeTypes.Enterprise:
                        SyncWithModelEnterpriseState();
                        break;
                    case TreeNodeData.NodeTypes.Location:
                        SyncWithModelLocationState();
                        break;
                    case TreeNodeData.NodeTypes.Practice:
                        SyncWithModelPracticeState();
                        break;
                    case TreeNodeData.NodeTypes.EmailTemplate:
                        SyncWithModelEmailEditorState();
                        break;
                    case TreeNodeData.NodeTypes.PrecannedResponse:
                        SyncWithModelDefaultResponse();
                        break;
                    case TreeNodeData.NodeTypes.PrecannedResponseCategory:
                        SyncWithModelDefaultResponseCategory();
                        break;
                }
            }
            catch (Exception e)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
            }
            finally
            {
                TreeEventsEnabled = previousTreeEventsEnabledState;
            }
        }
        
        private void SyncWithModelEnterpriseState()
        {
            // Shared pattern of the sync methods: unhook DataChanged from the control at index 0
            // and remove it unless it is already the wanted editor type. The handler is then
            // hooked again below, so each DataChanged event reaches Multiple_DataChanged once.
            if (m_pnlRightFill.Controls.Count > 0)
            {
                DetachDataChangedEvent(m_pnlRightFill.Controls[0]);

                if (!(m_pnlRightFill.Controls[0] is ocxEnterprise))
                    m_pnlRightFill.Controls.RemoveAt(0);
            }

            m_lblRightHeader.Text = String.Format(GalraNo.GaldaRel.UI.Properties.Resources.frmPractices_m_lblRightHeader_Enterprise_Text,  m_Model.CurrentEnterprise.Name);
            m_ocxEnterprise.BrilelixEnterprise = m_Model.CurrentEnterprise;
            m_pnlRightFill.Controls.Add(m_ocxEnterprise);
            m_ocxEnterprise.DataChanged += Multiple_DataChanged;
            // Copies the possibly edited name back onto the tree node, so renames made in the
            // editor show up in the tree.
            m_Tree.SelectedNode.Text = m_Model.CurrentEnterprise.Name;
        }

        private void SyncWithModelLocationState()
        {
            if (m_pnlRightFill.Controls.Count > 0)
            {
                DetachDataChangedEvent(m_pnlRightFill.Controls[0]);

                if (!(m_pnlRightFill.Controls[0] is ocxLocation))
                    m_pnlRightFill.Controls.RemoveAt(0);
            }

            // Uses m_Model.CurrentLocation, which AfterSelect, Undo and Redo set from the node's
            // TreeNodeData.Location before syncing.
            m_lblRightHeader.Text = String.Format(GalraNo.GaldaRel.UI.Properties.Resources.frmPractices_m_lblRightHeader_Location_Text, m_Model.CurrentLocation.Name);
            m_ocxLocation.BrilelixLocation = m_Model.CurrentLocation;
            m_pnlRightFill.Controls.Add(m_ocxLocation);
            m_ocxLocation.DataChanged += Multiple_DataChanged;
            m_Tree.SelectedNode.Text = m_Model.CurrentLocation.Name;
        }

        private void SyncWithModelPracticeState()
        {
            if (m_pnlRightFill.Controls.Count > 0)
            {
                DetachDataChangedEvent(m_pnlRightFill.Controls[0]);

                if (!(m_pnlRightFill.Controls[0] is ocxPractice))
                    m_pnlRightFill.Controls.RemoveAt(0);
            }

            m_lblRightHeader.Text = String.Format(GalraNo.GaldaRel.UI.Properties.Resources.frmPractices_m_lblRightHeader_Practice_Text, m_Model.CurrentPractice.Name);
            // The practice editor works on the whole model rather than on one object.
            m_ocxPractice.DataModel = m_Model;
            m_pnlRightFill.Controls.Add(m_ocxPractice);
            m_ocxPractice.DataChanged += Multiple_DataChanged;
            m_Tree.SelectedNode.Text = m_Model.CurrentPractice.Name;
        }

        private void SyncWithModelEmailEditorState()
        {
            if (m_pnlRightFill.Controls.Count > 0)
            {
                DetachDataChangedEvent(m_pnlRightFill.Controls[0]);

                if (!(m_pnlRightFill.Controls[0] is EmailTemplateEditor))
                    m_pnlRightFill.Controls.RemoveAt(0);
            }

            m_lblRightHeader.Text = String.Format(GalraNo.GaldaRel.UI.Properties.Resources.frmPractices_m_lblRightHeader_Practice_Text, m_Model.CurrentPractice.Name);
            // DataChanged is attached to the email editor below, so its edits mark the form dirty
            // through Multiple_DataChanged.
            m_ocxEmailTemplateEditor.WebText = (GaldaRelPracticeWebText)((TreeNodeData)m_Tree.SelectedNode.Tag).SelectedObject;
            // Save and Publish are hidden in the editor; the template is persisted only through
            // this form's Save.
            m_ocxEmailTemplateEditor.SaveButtonVisible = false;
            m_ocxEmailTemplateEditor.PublishButtonVisible = false;
            m_pnlRightFill.Controls.Add(m_ocxEmailTemplateEditor);
            m_ocxEmailTemplateEditor.DataChanged += Multiple_DataChanged;
        }

        private void SyncWithModelDefaultResponse()
        {
            if (m_pnlRightFill.Controls.Count > 0)
            {
                DetachDataChangedEvent(m_pnlRightFill.Controls[0]);

                if (!(m_pnlRightFill.Controls[0] is DefaultResponseTemplateEditor))
                    m_pnlRightFill.Controls.RemoveAt(0);
            }

            // The older context menu is disabled while a single response is selected and enabled
            // again for category objects.
            contextMenuStrip1_old.Enabled = false;

            TreeNodeData response = (TreeNodeData)m_Tree.SelectedNode.Tag;
            TreeNode parentNode = m_Tree.SelectedNode.Parent;
            
            GaldaRelPracticeDefaultResponse brilelixDefaultResponse = (GaldaRelPracticeDefaultResponse)response.SelectedObject;

            m_lblRightHeader.Text = String.Format(GalraNo.GaldaRel.UI.Properties.Resources.frmPractices_m_lblRightHeader_Practice_Text, m_Model.CurrentPractice.Name);
            m_ocxDefatulResponseEditor.WebText = brilelixDefaultResponse;            
            m_pnlRightFill.Controls.Add(m_ocxDefatulResponseEditor);
            // Refreshes the node label with the response name after an edit made in the editor.
            m_Tree.SelectedNode.Text = response.SelectedObject.Name;

            //defect 2584. Recreate tree when category was changed. That's done to preserve the correct sorting order.
            bool wasChanged = false;            
            // When the response sits under a category node whose text differs from the response's
            // SubCategory, the editor changed the category. RenameItem then moves the items that
            // GetSubCategoryItems returns for the old name to the new one, and the node's text and
            // Tag follow.
            if (parentNode.Tag != null && parentNode.Tag is string && parentNode != m_ResponsesNode && parentNode.Text != brilelixDefaultResponse.SubCategory)
            {
                //apply changes to underlying objects.
                RenameItem(parentNode, brilelixDefaultResponse.SubCategory);
                parentNode.Text = brilelixDefaultResponse.SubCategory;
                parentNode.Tag = parentNode.Text;
                wasChanged = true;
            }
            else if (parentNode == m_ResponsesNode && brilelixDefaultResponse.SubCategory != "Uncategorized")
            {                
                wasChanged = true;
            }            
            if (wasChanged)
            {                
                // The subtree is thrown away and rebuilt under the same parent, so nodes are
                // re-sorted and regrouped by the new subcategory.
                TreeNode responsesParent = m_ResponsesNode.Parent;
                m_Tree.Nodes.Remove(m_ResponsesNode);
                // The new responses node is added under the same parent as the old one, and
                // m_ResponsesNode now points to it.
                LoadDefaultResponseNodes(responsesParent);
                m_ResponsesNode.ExpandAll();
                // Looks for the new category's node among the direct children only; subcategory
                // nodes are never nested deeper.
                TreeNode[] nodes = m_ResponsesNode.Nodes.Find(GetCategoryKey(brilelixDefaultResponse.SubCategory), false);
                if (nodes.Length > 0)
                {
                    foreach (TreeNode node in nodes[0].Nodes)
                    {
                        // The response is found by object reference, because the rebuilt nodes
                        // wrap the same model objects.
                        if (((TreeNodeData)node.Tag).SelectedObject == brilelixDefaultResponse)
                        {
                            m_Tree.SelectedNode = node;
                            break;
                        }
                    }
                }
                else
                {
                    // When no category node matches, for example a response that moved to the top
                    // level, scan both levels: children of category nodes, then top-level response
                    // nodes.
                    bool found = false;
                    foreach (TreeNode node in m_ResponsesNode.Nodes)
                    {
                        if (found)
                            break;
                        if (node.Nodes.Count > 0)
                        {
                            foreach (TreeNode subNode in node.Nodes)
                            {
                                if (subNode.Tag is TreeNodeData && ((TreeNodeData)subNode.Tag).SelectedObject == brilelixDefaultResponse)
                                {
                                    m_Tree.SelectedNode = subNode;
                                    found = true;
                                    break;
                                }
                            }
                        }
                        else
                        {
                            if (node.Tag is TreeNodeData && ((TreeNodeData)node.Tag).SelectedObject == brilelixDefaultResponse)
                            {
                                m_Tree.SelectedNode = node;
                                found = true;
                                break;
                            }
                        }
                    }
                }
            }

            // Hooked last so the tree changes above do not re-enter this method through
            // DataChanged.
            m_ocxDefatulResponseEditor.DataChanged += Multiple_DataChanged;
        }

        private void SyncWithModelDefaultResponseCategory()
        {
            // The response editor is kept and emptied instead of being removed, so a category
            // object shows an editor with no response loaded.
            if (m_pnlRightFill.Controls.Count > 0)            
                DetachDataChangedEvent(m_pnlRightFill.Controls[0]);            

            contextMenuStrip1_old.Enabled = true;
            m_lblRightHeader.Text = String.Format(GalraNo.GaldaRel.UI.Properties.Resources.frmPractices_m_lblRightHeader_Practice_Text, m_Model.CurrentPractice.Name);
            m_ocxDefatulResponseEditor.WebText = null;
            m_pnlRightFill.Controls.Add(m_ocxDefatulResponseEditor);
        }

        /// <summary>
        /// Detaches a "DataChanged" event.  Call this before changing the corresponding control out of the UI.
        /// We detach when changing out the control so that we don't get repeated events from the same control.
        /// </summary>
        private void DetachDataChangedEvent(Control fromControl)
        {
            // Only the five editor types have a DataChanged event to unhook. Other controls in the
            // panel, such as lblPracticeDemo, are ignored.
            if (fromControl is ocxEnterprise)
                ((ocxEnterprise)fromControl).DataChanged -= Multiple_DataChanged;
            else if (fromControl is ocxPractice)
                ((ocxPractice)fromControl).DataChanged -= Multiple_DataChanged;
            else if (fromControl is ocxLocation)
                ((ocxLocation)fromControl).DataChanged -= Multiple_DataChanged;
            else if (fromControl is EmailTemplateEditor)
                ((EmailTemplateEditor)fromControl).DataChanged -= Multiple_DataChanged;
            else if (fromControl is DefaultResponseTemplateEditor)
                ((DefaultResponseTemplateEditor)fromControl).DataChanged -= Multiple_DataChanged;
        }

        /// <summary>
        /// Call this event whenever we want to get the UI synced with the model.  Generically, I try to avoid
        /// doing things like "RefreshTreeItem", because those kinds of calls must know way too much about the
        /// internals of the UI to be maintainable.  In the case of this form, I can call a simple SyncWithModel().
        /// SyncWithModel will figure out which control is on screen and tell it to refresh itself.  The only
        /// concession that needs to be made for controls is that they sink this event.
        /// </summary>
        void Multiple_DataChanged(object sender, EventArgs e)
        {
            // The form is marked dirty before syncing, so the sync methods see the new state.
            // Syncing detaches and reattaches this handler on the current editor.
            Dirty = true;
            SyncWithModel();
        }

        private bool TreeEventsEnabled
        {
            get { return m_TreeEventsEnabled; }
            set
            {
                // WEIRD HACK:  MousDown is needed for LabelEdit.  It seems to interfere with getting node focus.
                // We need per-click focus.  Therefore, only HOOK the MouseDown event while in edit mode.
                if (value != m_TreeEventsEnabled && value == true)
                {
                    m_Tree.BeforeLabelEdit += m_Tree_BeforeLabelEdit; 
                    m_Tree.AfterSelect += m_Tree_AfterSelect;
                    m_Tree.MouseDown += m_Tree_MouseDown;
                    m_Tree.AfterLabelEdit += m_Tree_AfterLabelEdit;
                }
                else if (value != m_TreeEventsEnabled && value == false)
                {
                    m_Tree.AfterSelect -= m_Tree_AfterSelect;
                    m_Tree.MouseDown -= m_Tree_MouseDown;
                    m_Tree.AfterLabelEdit -= m_Tree_AfterLabelEdit;
                    m_Tree.BeforeLabelEdit -= m_Tree_BeforeLabelEdit;
                }

                m_TreeEventsEnabled = value;
            }
        }
        
        private void m_Tree_BeforeLabelEdit(object sender, NodeLabelEditEventArgs e)
        {
            TreeNode tn = e.Node;
            // Nodes without a Tag (the location, web and email headers and the Standard Responses
            // node) cannot be renamed.
            if (tn == null || tn.Tag == null)
            {
                e.CancelEdit = true;
                return;
            };

            // Only category nodes (string Tag) and response nodes can be edited in place;
            // enterprise, practice, location and template nodes are refused.
            if (!(tn.Tag is string) && ((TreeNodeData)tn.Tag).NodeType != TreeNodeData.NodeTypes.PrecannedResponse)
                e.CancelEdit = true;
        }

        private void m_Tree_AfterLabelEdit(object sender, NodeLabelEditEventArgs e)
        {
            // A null Label means the edit ended without a new text. Duplicate names are refused
            // with a message, and the node keeps its old text.
            if (e.Label == null || !IsvalidName(e.Node, e.Label))
            {
                e.CancelEdit = true;
                return;
            }

            // The model is renamed before the string Tag is updated, because RenameItem finds the
            // category's responses by the old name stored in the Tag.
            RenameItem(e.Node, e.Label);
            if (e.Node.Tag is string)
                e.Node.Tag = e.Label;
            // In-place editing is turned off again; the next click on the selected node, or
            // TryRenameItem, turns it back on.
            m_Tree.LabelEdit = false;
        }

        private void m_Tree_MouseDown(object sender, MouseEventArgs e)
        {
            TreeNode nodeSel = m_Tree.GetNodeAt(e.Location);
            TreeNode selNode = m_Tree.SelectedNode;
            // Editing is enabled only when the click hits the node that is already selected, so a
            // second click on a node starts a rename and a first click just selects it.
            m_Tree.LabelEdit = (nodeSel != null && selNode == nodeSel);
            bool isRootNode = IsResponsesRootNode(nodeSel);            
            // The category and response menu items are visible only when the clicked node is
            // inside the Standard Responses subtree.
            ShowMenu(isRootNode);
            toolStripButtonAddDefaultResponse.Enabled = isRootNode;            
            // Rename and delete are off for empty space, for nodes already struck out in red by a
            // delete, and for the Standard Responses node itself.
            renameToolStripMenuItem.Enabled = toolStripDeleteDefaultResponse.Enabled = toolStripMenuItem2.Enabled =
                nodeSel != null && nodeSel.ForeColor != Color.Red && nodeSel != m_ResponsesNode;
            m_Tree.SelectedNode = nodeSel;
        }

        private void m_Tree_AfterSelect(object sender, TreeViewEventArgs e)
        {
            bool eventsState = TreeEventsEnabled;
            TreeEventsEnabled = false;
            try
            {
                // Category and header nodes get the placeholder label over the right panel instead
                // of an editor, no undo entry is pushed, and m_LastSelectedNode stays unchanged.
                if (e.Node.Tag == null || e.Node.Tag is string)
                {
                    lblPracticeDemo.Parent = m_pnlRightFill;
                    lblPracticeDemo.BringToFront();
                    lblPracticeDemo.Visible = true;
                    return;
                }

                lblPracticeDemo.Visible = false;
                // SendToBack moves the label to the end of the panel's control collection, so
                // index 0, which the sync methods inspect and remove, holds the editor.
                lblPracticeDemo.SendToBack();

                TreeNodeData data = (TreeNodeData)e.Node.Tag;
                // Location is null for all but location nodes, so CurrentLocation is cleared when
                // any other node is chosen.
                m_Model.CurrentLocation = data.Location;
                SyncWithModel();

                // Records the move from the previous node to the new one, so Undo can return to
                // it; the push also refreshes the undo and redo buttons.
                m_UndoManager.Push(new TreeViewSelectNodeCmd(m_Tree, m_LastSelectedNode, m_Tree.SelectedNode));
                m_LastSelectedNode = m_Tree.SelectedNode;
            }
            finally
            {
                TreeEventsEnabled = eventsState;
            }
        }

        private void m_btnUndo_Click(object sender, System.EventArgs e)
        {
            bool savedState = TreeEventsEnabled;
            TreeEventsEnabled = false;
            try
            {
                // Events are off during the undo, so the selection it changes does not push a new
                // command.
                m_UndoManager.Undo();
                // Set toolbar enable states.
                m_btnUndo.Enabled = m_UndoManager.UndoStackCount > 0;
                m_mnuUndo.Enabled = m_btnUndo.Enabled;
                m_btnRedo.Enabled = m_UndoManager.RedoStackCount > 0;
                m_mnuRedo.Enabled = m_btnRedo.Enabled;

                // After undo the current node is re-synced like a fresh selection, and the form is
                // marked dirty whatever the command did.
                TreeNodeData data = (TreeNodeData)m_Tree.SelectedNode.Tag;
                m_Model.CurrentLocation = data.Location;
                this.Dirty = true;
                SyncWithModel();
            }
            finally
            {
                TreeEventsEnabled = savedState;
            }
        }

        private void m_btnRedo_Click(object sender, System.EventArgs e)
        {
            bool savedState = TreeEventsEnabled;
            TreeEventsEnabled = false;
            try
            {
                // Mirror of Undo: same button refresh, model location update, dirty flag and sync.
                m_UndoManager.Redo();
                // Set toolbar enable states.
                m_btnUndo.Enabled = m_UndoManager.UndoStackCount > 0;
                m_mnuUndo.Enabled = m_btnUndo.Enabled;
                m_btnRedo.Enabled = m_UndoManager.RedoStackCount > 0;
                m_mnuRedo.Enabled = m_btnRedo.Enabled;

                TreeNodeData data = (TreeNodeData)m_Tree.SelectedNode.Tag;
                m_Model.CurrentLocation = data.Location;
                this.Dirty = true;
                SyncWithModel();
            }
            finally
            {
                TreeEventsEnabled = savedState;
            }
        }

        void m_UndoManager_AfterCommandPushed(object sender, EventArgs e)
        {
            // Set toolbar enable states.
            m_btnUndo.Enabled = m_UndoManager.UndoStackCount > 0;
            m_mnuUndo.Enabled = m_btnUndo.Enabled;
            m_btnRedo.Enabled = m_UndoManager.RedoStackCount > 0;
            m_mnuRedo.Enabled = m_btnRedo.Enabled;
        }

        private void m_mnuClose_Click(object sender, System.EventArgs e)
        {
            // Goes through FormClosing, so unsaved changes still prompt.
            this.Close();
        }

        private bool Save()
        {
            // Default is to say we've saved successfully.
            bool b = true;

            try
            {
                // Disabled and repainted first, so the form cannot be edited while the database
                // work runs.
                this.Enabled = false;
                this.Refresh();
                this.Cursor = Cursors.WaitCursor;

                // Nothing is written to the database when validation reports any error.
                ValidationErrorsCollection errs = m_Model.Validate();

                //Save any changes made.
                if (errs.Count == 0)
                {
                    using (ClientDatabaseConnection cn = new ClientDatabaseConnection())
                    {
                        // The model records the session user before saving.
                        m_Model.CurrentUser = this.Session.CurrentUser;
                        m_Model.Save(cn);

                        //Start of Audit Changes for Reasons to Change Settings....
                        try
                        {
                            // Audit entries are written only after the model saved. Any exception
                            // from auditing is swallowed, so the save still reports success.
                            Auditing.Audit.GetInstance().PracticeSettingsChange(m_Model.CurrentPractice.PracticeId);

                            foreach (Action action in AuditActions)
                            {
                                action.Invoke();
                            }
                        }
                        catch
                        { }
                        //End of Audit Changes
                    }

                    // The session takes the model's objects, and SessionChanged tells other views
                    // that the current enterprise and practice have changed.
                    Session.CurrentEnterprise = m_Model.CurrentEnterprise;
                    Session.CurrentPractice = m_Model.CurrentPractice;                        

                    GaldaRelEvents.SessionChanged.Raise(this, EventArgs.Empty);

                    this.Dirty = false;
                    m_StatusText.Text = String.Format("{0}.", GalraNo.GaldaRel.UI.Properties.Resources.General_Phrases_ChangesSaved);

                    // Turn back status text to "Ready" message.
                    Timer t = new Timer();
                    // One-shot timer: after 3000 ms timer_Tick sets the status back to "Ready."
                    // and disposes the timer.
                    t.Interval = 3000;
                    t.Tick += new EventHandler(timer_Tick);
                    t.Start();
                }
                else
                {
                    b = false;
                    StringBuilder sb = new StringBuilder();
                    // The status bar shows only the first error as "Name: Message", and the dialog
                    // lists all of them. The first error's Source must be an NGWebObject.
                    sb.Append(((NGWebObject)errs[0].Source).Name);
                    sb.Append(": ");
                    sb.Append(errs[0].Message);
                    m_StatusText.Text = GalraNo.GaldaRel.UI.Properties.Resources.General_Phrases_ChangesNotSuccessful + " " + sb.ToString();

                    ShowErrorsDialog(errs);
                }
            }
            catch (Exception ex)
            {
                b = false;
                // The exception is logged without the handler's own GUI, then shown through the
                // save errors dialog as one entry.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                m_StatusText.Text = GalraNo.GaldaRel.UI.Properties.Resources.General_Phrases_ChangesNotSuccessful;
                ShowValidationErrorsDialog(ex);
            }
            finally
            {
                this.Cursor = Cursors.Default;
                this.Enabled = true;
                // The menu item follows the button's enabled state, which the form's re-enable
                // above leaves as it was.
                m_mnuSave.Enabled = m_btnSave.Enabled;
            }
            return b;
        }

        void timer_Tick(object sender, EventArgs e)
        {
            // Each save creates its own timer, which stops and disposes itself on its first tick.
            m_StatusText.Text = "Ready.";
            Timer t = sender as Timer;
            if (t != null)
            {
                t.Stop();
                t.Dispose();
            }
        }

        private void ShowErrorsDialog(ValidationErrorsCollection errors)
        {
            using (frmPracticesSaveErrors frm = Factory.CreateInstance<frmPracticesSaveErrors>())
            {
                // When the factory returns no form, nothing is shown.
                if (frm == null)
                    return;

                frm.ValidationErrors = errors;
                WinFormsUtility.ShowFormModal(frm);
            }
        }

        private void ShowValidationErrorsDialog(Exception ex)
        {
            //build ValidationErrorsCollection
            ValidationErrorsCollection vec = new ValidationErrorsCollection();

            // Wraps the exception message as a single ValidationError whose source is the form
            // caption, so the same dialog can show it.
            ValidationError ve = new ValidationError();
            ve.MemberName = "Save";
            ve.Message = ex.Message;
            ve.Source = this.Text;
            vec.Add(ve);

            ShowErrorsDialog(vec);
        }

        private bool Dirty
        {
            get { return m_Dirty; }
            set
            {
                // The toolbar dirty label follows the flag; the Save button's state is not tied to
                // it.
                m_Dirty = value;
                m_lblDirty.Visible = m_Dirty;
            }
        }

        private void AddDefaultResponse()
        {
            // Only nodes whose TreeNodeData holds a category object qualify; category nodes with
            // string Tags return here.
            if (!(m_Tree.SelectedNode.Tag is TreeNodeData))
                return;

            TreeNodeData currentTag = (TreeNodeData)m_Tree.SelectedNode.Tag;
            if (currentTag.NodeType != TreeNodeData.NodeTypes.PrecannedResponseCategory)
                return;
            AddDefaultResponse(((GaldaRelPracticeDefaultResponseCategory)currentTag.SelectedObject).Category);
        }

        private void AddDefaultResponse(DefaultResponseCategory category)
        {
            // The new response is added to the model's collection for that category and to the
            // tree under the selected node, then selected, and the response list is flagged dirty
            // so Save picks it up.
            GaldaRelPracticeDefaultResponse response = new GaldaRelPracticeDefaultResponse(category, "<New Default Response>", m_Model.CurrentPractice.Id);
            m_Model.DefaultResponses[category].Responses.Add(response);            
            TreeNode newResponse = NewTreeNode(response, imgDefaultResponse);
            m_Tree.SelectedNode.Nodes.Add(newResponse);
            m_Tree.SelectedNode = newResponse;
            m_Model.DefaultResponsesList.IsDirty = true;
            Dirty = true;
        }

        private void AddNewDefaultresponse()
        {
            TreeNode selectedNode = m_Tree.SelectedNode;
            //If user tried to add new Response node without selecting a category node 
            //then check if udptaged node is "Uncategorized". The node doesn't have corresponding  
            //TreeNodeData.cs class. Therefore it'll be handled in the first if statement.
            if (selectedNode != m_ResponsesNode)
            {
                if(!IsResponsesRootNode(selectedNode) || (selectedNode == null || selectedNode.Tag == null) || (!(selectedNode.Tag is string) && !(selectedNode.Tag is TreeNodeData)))   
                    return;
            }

            string category;
            // The category comes from the Standard Responses node ("Uncategorized"), from a
            // category node's string Tag, or from the selected response's own subcategory, so the
            // new item lands next to it.
            if (selectedNode == m_ResponsesNode)
            {
                category = "Uncategorized";
            }            
            else if (selectedNode.Tag is string)
            {
                category = (String)selectedNode.Tag;
            }
            else
            {
                TreeNodeData data = (TreeNodeData)selectedNode.Tag;
                GaldaRelPracticeDefaultResponse resp = (GaldaRelPracticeDefaultResponse)data.SelectedObject;
                category = resp.SubCategory;
            }

            // Picks the next free "New Standard Response" name in that category, adds it, and
            // opens the selected new node for renaming straight away.
            string newPhraseName = GetNewDfltResponseName(category, m_caseInsensitiveFlag);
            SaveDefaultResponse(category, newPhraseName, "<Type Response Here>");
            selectedNode = m_Tree.SelectedNode;
            if ((selectedNode != null && selectedNode.Tag != null))
            {
                TryRenameItem();
            }
        }

        private void DeleteDefaultResponse()
        {
            TreeNode node = m_Tree.SelectedNode;
            // Deletion is limited to the Standard Responses subtree. For the Standard Responses
            // node itself, whose Tag is null, neither branch below runs and only Dirty is set.
            if (!IsResponsesRootNode(node))
                return;
            if (node.Tag is TreeNodeData)
            {
                DeleteDefaultResponse(node);
            }
            // For a category, its visible responses are marked, then the category node, then every
            // model item in that subcategory, including items that have no node.
            if (node.Tag is string)
            {
                foreach (TreeNode respNode in node.Nodes)
                {
                    DeleteDefaultResponse(respNode);
                }
                DeleteDefaultResponse(node);
                List<GaldaRelPracticeDefaultResponse> items = m_Model.DefaultResponsesList.GetSubCategoryItems((string)node.Tag, m_caseInsensitiveFlag);
                foreach (GaldaRelPracticeDefaultResponse response in items)
                {
                    response.IsDeleted = true;
                }
            }
            // Deletes are soft: nodes stay in the tree, struck out in red, and the model items
            // carry IsDeleted until Save.
            Dirty = true;
        }

        private void DeleteDefaultResponse(TreeNode respNode)
        {
            // A category node (string Tag) is only struck out here; its items are marked by the
            // caller. A TreeNodeData that is not a response leaves the node unchanged.
            if (!(respNode.Tag is string))
            {
                TreeNodeData tag = (TreeNodeData)respNode.Tag;
                if(tag == null || tag.NodeType != TreeNodeData.NodeTypes.PrecannedResponse)
                    return;
                ((GaldaRelPracticeDefaultResponse)tag.SelectedObject).IsDeleted = true;
            }
            respNode.NodeFont = new Font(m_Tree.Font, FontStyle.Strikeout);
            // Red is also the signal MouseDown checks to keep rename and delete disabled on
            // already deleted nodes.
            respNode.ForeColor = Color.Red;
        }

        private void toolStripButtonAddDefaultResponse_Click(object sender, EventArgs e)
        {
            AddNewDefaultresponse();
        }

        private void toolStripDeleteDefaultResponse_Click(object sender, EventArgs e)
        {
            DeleteDefaultResponse();
        }

        private void deleteDefaultResponseToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DeleteDefaultResponse();
        }

        private void contextMenuStrip1_Opening(object sender, CancelEventArgs e)
        {
            // Opening handler of the older context menu. Nodes without TreeNodeData leave the
            // items as they were.
            if (!(m_Tree.SelectedNode.Tag is TreeNodeData))
                return;

            TreeNodeData currentTag = (TreeNodeData)m_Tree.SelectedNode.Tag;
            // Add is offered on response and category-object nodes; delete only on response nodes.
            addDefaultResponseToolStripMenuItem.Enabled = currentTag.NodeType == TreeNodeData.NodeTypes.PrecannedResponse ||
                                                          currentTag.NodeType == TreeNodeData.NodeTypes.PrecannedResponseCategory;
            deleteDefaultResponseToolStripMenuItem.Enabled = currentTag.NodeType == TreeNodeData.NodeTypes.PrecannedResponse;
        }

        private void deleteCategoryToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DeleteDefaultResponse();
        }
        private void addDefaultResponseToolStripMenuItem_Click(object sender, EventArgs e)
        {
            AddNewDefaultresponse();
        }

        private void newToolStripMenuItem_Click(object sender, EventArgs e)
        {
            //Creates new category and puts corresponding response in there.           
            using (frmCreateNewItem frm = new frmCreateNewItem("New Category", "Name:", this.Icon))
            {
                WinFormsUtility.ShowFormModal(frm);
                // The name is trimmed before the checks below, so whitespace alone counts as no
                // name.
                string newCategoryName = frm.ReturnedValue.Trim();
                bool cancel = frm.CancelFlag;
                if (!cancel && !string.IsNullOrEmpty(newCategoryName))
                {
                    string[] subCategories = m_Model.DefaultResponsesList.SubCategories(m_Model.CurrentPractice.Id);
                    foreach (string category in subCategories)
                    {
                        // The duplicate check is case-sensitive, so "billing" is accepted next to
                        // an existing "Billing".
                        if (String.Compare(category, newCategoryName, false) == 0)
                        {
                            string message = "Selected category already exists.";
                            MessageBox.Show(message, "Information", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            return;
                        }
                    }
                    // The placeholder name makes SaveDefaultResponse create a category node
                    // holding a placeholder response in the model.
                    SaveDefaultResponse(newCategoryName, "<New Default Response>", "<Type Response Here>");
                }               
            }
        }

        private void renameToolStripMenuItem_Click(object sender, EventArgs e)
        {
            TryRenameItem();
        }
                
        private void TryRenameItem()
        {
            try
            {
                TreeNode selectedNode = m_Tree.SelectedNode;
                // Renaming is allowed for any node below Standard Responses but not for that node
                // itself or anything outside it.
                if (selectedNode == null || selectedNode == m_ResponsesNode || !IsResponsesRootNode(selectedNode))
                    return;
                // LabelEdit must be on before BeginEdit, or the tree will not enter edit mode;
                // exceptions from starting the edit are ignored.
                m_Tree.LabelEdit = true;
                selectedNode.BeginEdit();
            }
            catch { }
        }

        private TreeNode SaveDefaultResponse(string categoryName, string templateName, string text)
        {
            // Every call adds a response to the model list, even when only a category node is
            // shown for it; an empty category name becomes "Uncategorized".
            GaldaRelPracticeDefaultResponse response = new GaldaRelPracticeDefaultResponse(DefaultResponseCategory.Standard, templateName, m_Model.CurrentPractice.Id);
            response.Name = templateName;
            response.SubCategory = string.IsNullOrEmpty(categoryName) ? "Uncategorized" : categoryName;
            response.Value = text;
            m_Model.DefaultResponsesList.Add(response);
            TreeNode parentNode;
            TreeNode node;
            // The placeholder name "<New Default Response>" means "create a category": the node is
            // a string-tagged category under Standard Responses and the response itself gets no
            // node.
            bool isNameNewResponse = response.Name == "<New Default Response>";
            string image;
            if (isNameNewResponse)
            {
                image = imgCustomization;
                parentNode = m_ResponsesNode;                
                node = new TreeNode(response.SubCategory);
                node.Tag = response.SubCategory;
                node.Name = GetCategoryKey(response.SubCategory);
            }
            else
            {
                node = NewTreeNode(response, null);
                image = imgDefaultResponse;
                node.Tag = new TreeNodeData(response);
                node.Name = response.Id;
                // "Uncategorized" responses sit directly under Standard Responses; others go under
                // their category node, found anywhere in the tree by its key.
                if (response.SubCategory == "Uncategorized")
                {
                    parentNode = m_ResponsesNode;
                }
                else
                {
                    TreeNode[] nodes = m_Tree.Nodes.Find(GetCategoryKey(response.SubCategory), true);
                    if (nodes != null && nodes.Length > 0)
                        parentNode = nodes[0];
                    else                    
                        parentNode = SaveDefaultResponse(response.SubCategory, "<New Default Response>", "<Type Response Here>");                    
                }
            }
            node.ImageKey = node.SelectedImageKey = node.StateImageKey = image;
            // Finds an insertion index that keeps siblings sorted by text. Example: inserting
            // category "B" among [response X, category "A", category "C"] skips X, moves past "A"
            // to index 2, and stops at "C", giving X, A, B, C.
            int index = 0;
            if (parentNode.Nodes.Count > 0)
            {
                TreeNode curNode = parentNode.FirstNode;
                while (curNode != null)
                {
                    // When inserting a category, response nodes are skipped, so a category never
                    // goes between them and the categories; with only responses present it goes in
                    // at index 0.
                    if (isNameNewResponse && !(curNode.Tag is string))
                    {
                        curNode = curNode.NextNode;
                    }
                    else
                    {
                        // A response goes before the first node whose text sorts after it; a
                        // general-subcategory response also stops at the first category node,
                        // which keeps it above the categories.
                        if ((response.IsGeneralSubcategoryResponse) && curNode.Tag is string || string.Compare(curNode.Text, node.Text, false) > 0)
                        {                        
                            index = curNode.Index;
                            break;
                        }
                        else
                        {
                            index = curNode.Index+ 1;
                            curNode = curNode.NextNode;
                        }
                    }
                }
            }
            parentNode.Nodes.Insert(index, node);
            // Selecting the new node fires AfterSelect whenever tree events are on.
            m_Tree.SelectedNode = node;
            Dirty = true;
            return node;
        }

        private string GetCategoryKey(string categoryName)
        {
            // Example: "Billing" gives "Responses_Billing". An empty or null name gives an empty
            // key, which matches no category node.
            if (string.IsNullOrEmpty(categoryName))
                return string.Empty;
            return "Responses_" + categoryName;
        }

        private bool IsResponsesRootNode(TreeNode node)
        {
            // True for the Standard Responses node itself or any descendant of it; false for null
            // or any other node.
            while (node != null)
            {
                if (node == m_ResponsesNode)
                    return true;
                node = node.Parent;
            }
            return false;
        }

        private void ShowMenu(bool visibleFlag)
        {
            // Toggles the responses-only items of the tree's context menu together.
            newToolStripMenuItem.Visible = toolStripMenuItem1.Visible =
                toolStripMenuItem2.Visible = toolStripSeparator2.Visible =
                renameToolStripMenuItem.Visible = visibleFlag;
        }

        /// <summary>
        /// Creates new response name under specific subcategory
        /// </summary>
        /// <param name="subCategoryName"></param>
        /// <param name="caseInsensitiveFlag">Does function perform case comarison</param>
        /// <returns></returns>
        private string GetNewDfltResponseName(string subCategoryName, bool caseInsensitiveFlag)
        {
            // Example: with "New Standard Response" and "New Standard Response3" already in the
            // category, the suffixes are "" (not a number) and "3", so count ends at 3 and the
            // result is "New Standard Response4"; with only the base name the result is "...2";
            // with none it is the base name.
            if (string.IsNullOrEmpty(subCategoryName))
            {
                subCategoryName = "Uncategorized";
            }
            string newName = "New Standard Response";
            int length = newName.Length;

            Predicate<GaldaRelPracticeDefaultResponse> find = delegate(GaldaRelPracticeDefaultResponse cmpData)
            {
                // Matches names starting with the base text, within the same subcategory, with
                // case handled by the ignoreCase flag.
                return String.Compare(cmpData.SubCategory, subCategoryName, caseInsensitiveFlag) == 0 &&
                       cmpData.Name.Length >= length &&
                       String.Compare(cmpData.Name.Substring(0, length), newName, caseInsensitiveFlag) == 0;
            };

            List<GaldaRelPracticeDefaultResponse> list = m_Model.DefaultResponsesList.FindAll(find);
            if (list == null || list.Count == 0)
                return newName;

            int count = 1;
            foreach (GaldaRelPracticeDefaultResponse item in list)
            {
                string str = item.Name.Substring(length);
                int result;
                // Suffixes that do not parse as integers are ignored, and numbers below the
                // running maximum do not lower it.
                bool isOk = Int32.TryParse(str, out result);
                if (isOk)
                {
                    if (count < result)
                        count = result;
                }
            }

            // count starts at 1 and only grows, so once any match exists a number is always
            // appended.
            if (count > 0)
            {
                newName += (++count).ToString();
            }
            return newName;
        }

        /// <summary>
        /// Checks whether name is valid.
        /// </summary>
        /// <param name="node"></param>
        /// <param name="newName"></param>
        /// <returns>true if name is valid. Else returns false</returns>
        private bool IsvalidName(TreeNode node, string newName)
        {
            // For a response, the name must be unique within its subcategory among the practice's
            // responses, ignoring the response itself.
            if (node.Tag is TreeNodeData)
            {
                TreeNodeData data = (TreeNodeData)node.Tag;
                GaldaRelPracticeDefaultResponse item = (GaldaRelPracticeDefaultResponse)data.SelectedObject;
                bool isDuplicate = IsDuplicateItem(item.SubCategory, newName, item.Id);
                if (isDuplicate)
                {
                    string message = "Item cannot be created. Response with selected name already exists under '" + item.SubCategory + "' category.";
                    MessageBox.Show(message, "Duplicate Response", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                return !isDuplicate;
            }

            // For a category, the new name is refused when any response of the practice already
            // has it as its subcategory.
            if (node.Tag is string)
            {
                bool isDuplicate = IsDuplicateItem(newName);
                if (isDuplicate)
                {
                    string message = "Item cannot be created. Category with selected name already exists.";
                    MessageBox.Show(message, "Duplicate Response", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                return !isDuplicate;
            }
            // Nodes of any other kind only need a non-empty name.
            return !string.IsNullOrEmpty(newName);
        }

        /// <summary>
        /// Checks whether response is valid.
        /// </summary>
        /// <param name="resp"></param>
        /// <returns></returns>
        private bool IsDuplicateItem(GaldaRelPracticeDefaultResponse resp)
        {
            // A null response is never a duplicate; otherwise its own Id is excluded, so it does
            // not clash with itself.
            if (resp == null)
                return false;
            return IsDuplicateItem(resp.SubCategory, resp.Name, resp.Id);
        }

        private bool IsDuplicateItem(string categoryName, string responseName, string responseId)
        {
            // Empty inputs are never duplicates, so an empty category or name passes this check.
            if (string.IsNullOrEmpty(categoryName) || string.IsNullOrEmpty(responseName))
                return false;

            Predicate<GaldaRelPracticeDefaultResponse> find = delegate(GaldaRelPracticeDefaultResponse cmpData)
            {
                // Names and subcategories are trimmed and compared case-sensitively, so "Refill "
                // equals "Refill" but not "refill"; only responses owned by the current practice
                // count.
                bool b = String.Compare(cmpData.Name.Trim(), responseName.Trim(), false) == 0 &&
                       String.Compare(cmpData.SubCategory.Trim(), categoryName.Trim(), false) == 0 &&
                       UtilityFunctions.GuidCompare(cmpData.OwnerId, m_Model.CurrentPractice.Id);
                // Passing the item's own Id skips it, so renaming a response to its current name
                // is not reported as a duplicate.
                if (!String.IsNullOrEmpty(responseId))
                {
                    b = b && !UtilityFunctions.GuidCompare(cmpData.Id, responseId);
                }
                return b;
            };
            return m_Model.DefaultResponsesList.Find(find) != null;
        }

        private bool IsDuplicateItem(string categoryName)
        {
            if (string.IsNullOrEmpty(categoryName))
                return false;

            Predicate<GaldaRelPracticeDefaultResponse> find = delegate(GaldaRelPracticeDefaultResponse cmpData)
            {
                // A category exists when at least one response of the current practice carries
                // that subcategory name.
                return String.Compare(cmpData.SubCategory.Trim(), categoryName.Trim(), false) == 0 &&
                       UtilityFunctions.GuidCompare(cmpData.OwnerId, m_Model.CurrentPractice.Id);
            };
            return m_Model.DefaultResponsesList.Find(find) != null;
        }

        private void RenameItem(TreeNode node, string newName)
        {
            if (node.Tag == null)
                return;
            if (node.Tag is TreeNodeData)
            {
                // A response rename changes the model object's Name and the node text.
                TreeNodeData data = (TreeNodeData)node.Tag;
                GaldaRelPracticeDefaultResponse item = (GaldaRelPracticeDefaultResponse)data.SelectedObject;
                item.Name = newName;
                node.Text = newName;
            }
            else
            {
                // A category rename reads the old name from the node's string Tag, re-keys the
                // node so Find still locates it, and moves every item filed under the old name;
                // callers update the Tag afterwards.
                string preName = (string)node.Tag;
                string newSubCategoryName = newName;
                node.Name = GetCategoryKey(newSubCategoryName);
                List<GaldaRelPracticeDefaultResponse> list = m_Model.DefaultResponsesList.GetSubCategoryItems(preName, m_caseInsensitiveFlag);
                foreach (GaldaRelPracticeDefaultResponse item in list)
                {
                    item.SubCategory = newSubCategoryName;
                }
            }
            Dirty = true;
        }
        #region Methods
        /// <summary>
        /// Payload stored in TreeNode.Tag for every node that maps to a model object. NodeType,
        /// derived from the fields, drives SyncWithModel, label editing and the menus.
        /// </summary>
        private class TreeNodeData
        {
            public GaldaRelEnterprise Enterprise;
            public GaldaRelPractice Practice;
            public GaldaRelLocation Location;
            public NGWebObject SelectedObject;

            /// <summary>
            /// Leaves every field null, which gives NodeType Enterprise.
            /// </summary>
            public TreeNodeData() { }

            public TreeNodeData(GaldaRelEnterprise enterprise, GaldaRelPractice practice, GaldaRelLocation location)
            {
                Enterprise = enterprise;
                Practice = practice;
                Location = location;
                SelectedObject = null;
            }

            public TreeNodeData(GaldaRelEnterprise enterprise, GaldaRelPractice practice, GaldaRelLocation location, NGWebObject obj)
            {
                Enterprise = enterprise;
                Practice = practice;
                Location = location;
                SelectedObject = obj;
            }

            public TreeNodeData(NGWebObject obj)
            {
                Enterprise = null;
                Practice = null;
                Location = null;
                SelectedObject = obj;
            }

            public NodeTypes NodeType
            {
                // SelectedObject decides first, by runtime type, and any other object type counts
                // as Enterprise. Without one, Location wins over Practice, and a node with neither
                // is the Enterprise node.
                get
                {
                    if (SelectedObject != null)
                    {
                        if (SelectedObject is GaldaRelPracticeWebText)
                            return NodeTypes.EmailTemplate;
                        else if (SelectedObject is GaldaRelPracticeDefaultResponse)
                            return NodeTypes.PrecannedResponse;
                        else if (SelectedObject is GaldaRelPracticeDefaultResponseCategory)
                            return NodeTypes.PrecannedResponseCategory;
                        else
                            return NodeTypes.Enterprise;
                    }
                    else if (Location != null)
                        return NodeTypes.Location;
                    else if (Practice != null)
                        return NodeTypes.Practice;
                    else
                        return NodeTypes.Enterprise;
                }
            }

            /// <summary>
            /// Each value selects one SyncWithModel*State method.
            /// </summary>
            public enum NodeTypes
            {
                Enterprise,
                Practice,
                Location,
                EmailTemplate,
                PrecannedResponse,
                PrecannedResponseCategory
            }
        }
        #endregion
        #region Designer Generated Code

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Only components owned by the container are disposed here; the editors created in
            // OnLoad are owned by whichever panel currently holds them.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }
        private Panel m_pnlFormFill;
        private SplitContainer m_Splitter;
        private Panel pnlRightTop;
        private Label m_lblRightHeader;
        private Label m_lblRightTopHR;
        private Panel m_pnlTop;
        private ToolStrip m_Toolbar;
        private ToolStripButton m_btnSave;
        private ToolStripButton m_btnUndo;
        private ToolStripButton m_btnRedo;
        /// <summary>
        /// Holds lblPracticeDemo and the current editor; the editor is kept at index 0 for the sync
        /// methods.
        /// </summary>
        private Panel m_pnlRightFill;
        private MenuStrip menuStrip1;
        private ToolStripMenuItem m_mnuActions;
        private ToolStripMenuItem m_mnuSave;
        private ToolStripMenuItem m_mnuClose;
        private ToolStripMenuItem m_mnuEdit;
        private ToolStripMenuItem m_mnuUndo;
        private ToolStripMenuItem m_mnuRedo;
        private StatusStrip m_StatusBar;
        private ToolStripStatusLabel m_StatusText;
        /// <summary>
        /// Left pane tree; its handlers are attached only while TreeEventsEnabled is true.
        /// </summary>
        private TreeView m_Tree;
        /// <summary>
        /// Status text shown when SyncWithModel finds new, unsaved objects in the model.
        /// </summary>
        private LocalizableString m_sPracticeNotConfigured;
        private LocalizableString m_sNoErrors;
        private LocalizableString m_sOneError;
        private LocalizableString m_sMultipleErrors;
        /// <summary>
        /// Visible exactly while Dirty is true.
        /// </summary>
        private ToolStripLabel m_lblDirty;
        private ToolStripButton toolStripButtonAddDefaultResponse;
        /// <summary>
        /// Older context menu; the sync methods enable it for category objects and disable it for
        /// single responses, and its Opening handler sets which items are enabled.
        /// </summary>
        private ContextMenuStrip contextMenuStrip1_old;
        private ToolStripMenuItem addDefaultResponseToolStripMenuItem;
        private ToolStripMenuItem deleteDefaultResponseToolStripMenuItem;
        private ToolStripButton toolStripDeleteDefaultResponse;
        private ToolStripSeparator toolStripSeparator1;

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPractices));
            this.m_Splitter = new SplitContainer();
            this.m_Tree = new TreeView();
            this.contextMenuStrip1 = new ContextMenuStrip(this.components);
            this.newToolStripMenuItem = new ToolStripMenuItem();
            this.toolStripMenuItem1 = new ToolStripMenuItem();
            this.toolStripSeparator2 = new ToolStripSeparator();
            this.toolStripMenuItem2 = new ToolStripMenuItem();
            this.renameToolStripMenuItem = new ToolStripMenuItem();
            this.deleteCategoryToolStripMenuItem = new ToolStripMenuItem();
            this.imageList1 = new ImageList(this.components);
            this.m_pnlRightFill = new Panel();
            this.lblPracticeDemo = new Label();
            this.pnlRightTop = new Panel();
            this.m_lblRightTopHR = new Label();
            this.m_lblRightHeader = new Label();
            this.contextMenuStrip1_old = new ContextMenuStrip(this.components);
            this.addDefaultResponseToolStripMenuItem = new ToolStripMenuItem();
            this.deleteDefaultResponseToolStripMenuItem = new ToolStripMenuItem();
            this.m_pnlFormFill = new Panel();
            this.m_pnlTop = new Panel();
            this.m_Toolbar = new ToolStrip();
            this.m_btnSave = new ToolStripButton();
            this.m_btnUndo = new ToolStripButton();
            this.m_btnRedo = new ToolStripButton();
            this.m_lblDirty = new ToolStripLabel();
            this.toolStripSeparator1 = new ToolStripSeparator();
            this.toolStripButtonAddDefaultResponse = new ToolStripButton();
            this.toolStripDeleteDefaultResponse = new ToolStripButton();
            this.menuStrip1 = new MenuStrip();
            this.m_mnuActions = new ToolStripMenuItem();
            this.m_mnuSave = new ToolStripMenuItem();
            this.m_mnuClose = new ToolStripMenuItem();
            this.m_mnuEdit = new ToolStripMenuItem();
            this.m_mnuUndo = new ToolStripMenuItem();
            this.m_mnuRedo = new ToolStripMenuItem();
            this.m_StatusBar = new StatusStrip();
            this.m_StatusText = new ToolStripStatusLabel();
            this.m_sPracticeNotConfigured = new LocalizableString();
            this.m_sNoErrors = new LocalizableString();
            this.m_sOneError = new LocalizableString();
            this.m_sMultipleErrors = new LocalizableString();
            ((System.ComponentModel.ISupportInitialize)(this.m_Splitter)).BeginInit();
            this.m_Splitter.Panel1.SuspendLayout();
            this.m_Splitter.Panel2.SuspendLayout();
            this.m_Splitter.SuspendLayout();
            this.contextMenuStrip1.SuspendLayout();
            this.m_pnlRightFill.SuspendLayout();
            this.pnlRightTop.SuspendLayout();
            this.contextMenuStrip1_old.SuspendLayout();
            this.m_pnlFormFill.SuspendLayout();
            this.m_pnlTop.SuspendLayout();
            this.m_Toolbar.SuspendLayout();
            this.menuStrip1.SuspendLayout();
            this.m_StatusBar.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_Splitter
            // 
            resources.ApplyResources(this.m_Splitter, "m_Splitter");
            this.m_Splitter.FixedPanel = FixedPanel.Panel1;
            this.m_Splitter.Name = "m_Splitter";
            // 
            // m_Splitter.Panel1
            // 
            this.m_Splitter.Panel1.Controls.Add(this.m_Tree);
            // 
            // m_Splitter.Panel2
            // 
            resources.ApplyResources(this.m_Splitter.Panel2, "m_Splitter.Panel2");
            this.m_Splitter.Panel2.Controls.Add(this.m_pnlRightFill);
            this.m_Splitter.Panel2.Controls.Add(this.pnlRightTop);
            this.m_Splitter.TabStop = false;
            // 
            // m_Tree
            // 
            this.m_Tree.ContextMenuStrip = this.contextMenuStrip1;
            resources.ApplyResources(this.m_Tree, "m_Tree");
            this.m_Tree.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_Tree.HideSelection = false;
            this.m_Tree.ImageList = this.imageList1;
            this.m_Tree.Name = "m_Tree";
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new ToolStripItem[]{
            this.newToolStripMenuItem,
            this.toolStripMenuItem1,
            this.toolStripSeparator2,
            this.toolStripMenuItem2,
            this.renameToolStripMenuItem,
            this.deleteCategoryToolStripMenuItem});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            resources.ApplyResources(this.contextMenuStrip1, "contextMenuStrip1");
            // 
            // newToolStripMenuItem
            // 
            this.newToolStripMenuItem.Name = "newToolStripMenuItem";
            resources.ApplyResources(this.newToolStripMenuItem, "newToolStripMenuItem");
            this.newToolStripMenuItem.Click += new EventHandler(this.newToolStripMenuItem_Click);
            // 
            // toolStripMenuItem1
            // 
            this.toolStripMenuItem1.Name = "toolStripMenuItem1";
            resources.ApplyResources(this.toolStripMenuItem1, "toolStripMenuItem1");
            this.toolStripMenuItem1.Click += new EventHandler(this.addDefaultResponseToolStripMenuItem_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            resources.ApplyResources(this.toolStripSeparator2, "toolStripSeparator2");
            // 
            // toolStripMenuItem2
            // 
            this.toolStripMenuItem2.Name = "toolStripMenuItem2";
            resources.ApplyResources(this.toolStripMenuItem2, "toolStripMenuItem2");
            this.toolStripMenuItem2.Click += new EventHandler(this.deleteDefaultResponseToolStripMenuItem_Click);
            // 
            // renameToolStripMenuItem
            // 
            this.renameToolStripMenuItem.Name = "renameToolStripMenuItem";
            resources.ApplyResources(this.renameToolStripMenuItem, "renameToolStripMenuItem");
            this.renameToolStripMenuItem.Click += new EventHandler(this.renameToolStripMenuItem_Click);
            // 
            // deleteCategoryToolStripMenuItem
            // 
            this.deleteCategoryToolStripMenuItem.Name = "deleteCategoryToolStripMenuItem";
            resources.ApplyResources(this.deleteCategoryToolStripMenuItem, "deleteCategoryToolStripMenuItem");
            this.deleteCategoryToolStripMenuItem.Click += new EventHandler(this.deleteCategoryToolStripMenuItem_Click);
            // 
            // imageList1
            // 
            this.imageList1.ColorDepth = ColorDepth.Depth8Bit;
            resources.ApplyResources(this.imageList1, "imageList1");
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // m_pnlRightFill
            // 
            this.m_pnlRightFill.Controls.Add(this.lblPracticeDemo);
            resources.ApplyResources(this.m_pnlRightFill, "m_pnlRightFill");
            this.m_pnlRightFill.Name = "m_pnlRightFill";
            // 
            // lblPracticeDemo
            // 
            resources.ApplyResources(this.lblPracticeDemo, "lblPracticeDemo");
            this.lblPracticeDemo.Name = "lblPracticeDemo";
            // 
            // pnlRightTop
            // 
            this.pnlRightTop.Controls.Add(this.m_lblRightTopHR);
            this.pnlRightTop.Controls.Add(this.m_lblRightHeader);
            resources.ApplyResources(this.pnlRightTop, "pnlRightTop");
            this.pnlRightTop.Name = "pnlRightTop";
            // 
            // m_lblRightTopHR
            // 
            resources.ApplyResources(this.m_lblRightTopHR, "m_lblRightTopHR");
            this.m_lblRightTopHR.BackColor = System.Drawing.Color.Black;
            this.m_lblRightTopHR.Name = "m_lblRightTopHR";
            // 
            // m_lblRightHeader
            // 
            this.m_lblRightHeader.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Header_1_Font;
            resources.ApplyResources(this.m_lblRightHeader, "m_lblRightHeader");
            this.m_lblRightHeader.Name = "m_lblRightHeader";
            // 
            // contextMenuStrip1_old
            // 
            this.contextMenuStrip1_old.Items.AddRange(new ToolStripItem[]{
            this.addDefaultResponseToolStripMenuItem,
            this.deleteDefaultResponseToolStripMenuItem});
            this.contextMenuStrip1_old.Name = "contextMenuStrip1";
            resources.ApplyResources(this.contextMenuStrip1_old, "contextMenuStrip1_old");
            this.contextMenuStrip1_old.Opening += new CancelEventHandler(this.contextMenuStrip1_Opening);
            // 
            // addDefaultResponseToolStripMenuItem
            // 
            this.addDefaultResponseToolStripMenuItem.Name = "addDefaultResponseToolStripMenuItem";
            resources.ApplyResources(this.addDefaultResponseToolStripMenuItem, "addDefaultResponseToolStripMenuItem");
            this.addDefaultResponseToolStripMenuItem.Click += new EventHandler(this.addDefaultResponseToolStripMenuItem_Click);
            // 
            // deleteDefaultResponseToolStripMenuItem
            // 
            this.deleteDefaultResponseToolStripMenuItem.Name = "deleteDefaultResponseToolStripMenuItem";
            resources.ApplyResources(this.deleteDefaultResponseToolStripMenuItem, "deleteDefaultResponseToolStripMenuItem");
            this.deleteDefaultResponseToolStripMenuItem.Click += new EventHandler(this.deleteDefaultResponseToolStripMenuItem_Click);
            // 
            // m_pnlFormFill
            // 
            this.m_pnlFormFill.Controls.Add(this.m_Splitter);
            resources.ApplyResources(this.m_pnlFormFill, "m_pnlFormFill");
            this.m_pnlFormFill.Name = "m_pnlFormFill";
            // 
            // m_pnlTop
            // 
            this.m_pnlTop.Controls.Add(this.m_Toolbar);
            resources.ApplyResources(this.m_pnlTop, "m_pnlTop");
            this.m_pnlTop.Name = "m_pnlTop";
            // 
            // m_Toolbar
            // 
            this.m_Toolbar.Items.AddRange(new ToolStripItem[]{
            this.m_btnSave,
            this.m_btnUndo,
            this.m_btnRedo,
            this.m_lblDirty,
            this.toolStripSeparator1,
            this.toolStripButtonAddDefaultResponse,
            this.toolStripDeleteDefaultResponse});
            resources.ApplyResources(this.m_Toolbar, "m_Toolbar");
            this.m_Toolbar.Name = "m_Toolbar";
            // 
            // m_btnSave
            // 
            resources.ApplyResources(this.m_btnSave, "m_btnSave");
            this.m_btnSave.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgSave_16x16;
            this.m_btnSave.Name = "m_btnSave";
            // 
            // m_btnUndo
            // 
            resources.ApplyResources(this.m_btnUndo, "m_btnUndo");
            this.m_btnUndo.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgUndo_16x16;
            this.m_btnUndo.Name = "m_btnUndo";
            // 
            // m_btnRedo
            // 
            resources.ApplyResources(this.m_btnRedo, "m_btnRedo");
            this.m_btnRedo.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgRedo_16x16;
            this.m_btnRedo.Name = "m_btnRedo";
            // 
            // m_lblDirty
            // 
            this.m_lblDirty.Alignment = ToolStripItemAlignment.Right;
            resources.ApplyResources(this.m_lblDirty, "m_lblDirty");
            this.m_lblDirty.Name = "m_lblDirty";
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
            // 
            // toolStripButtonAddDefaultResponse
            // 
            resources.ApplyResources(this.toolStripButtonAddDefaultResponse, "toolStripButtonAddDefaultResponse");
            this.toolStripButtonAddDefaultResponse.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.stock_data_new_link_16_1;
            this.toolStripButtonAddDefaultResponse.Name = "toolStripButtonAddDefaultResponse";
            this.toolStripButtonAddDefaultResponse.Click += new EventHandler(this.toolStripButtonAddDefaultResponse_Click);
            // 
            // toolStripDeleteDefaultResponse
            // 
            resources.ApplyResources(this.toolStripDeleteDefaultResponse, "toolStripDeleteDefaultResponse");
            this.toolStripDeleteDefaultResponse.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.stock_data_delete_link_16_4;
            this.toolStripDeleteDefaultResponse.Name = "toolStripDeleteDefaultResponse";
            this.toolStripDeleteDefaultResponse.Click += new EventHandler(this.toolStripDeleteDefaultResponse_Click);
            // 
            // menuStrip1
            // 
            this.menuStrip1.Items.AddRange(new ToolStripItem[]{
            this.m_mnuActions,
            this.m_mnuEdit});
            resources.ApplyResources(this.menuStrip1, "menuStrip1");
            this.menuStrip1.Name = "menuStrip1";
            // 
            // m_mnuActions
            // 
            this.m_mnuActions.DropDownItems.AddRange(new ToolStripItem[]{
            this.m_mnuSave,
            this.m_mnuClose});
            this.m_mnuActions.Name = "m_mnuActions";
            resources.ApplyResources(this.m_mnuActions, "m_mnuActions");
            // 
            // m_mnuSave
            // 
            this.m_mnuSave.Name = "m_mnuSave";
            resources.ApplyResources(this.m_mnuSave, "m_mnuSave");
            // 
            // m_mnuClose
            // 
            this.m_mnuClose.Name = "m_mnuClose";
            resources.ApplyResources(this.m_mnuClose, "m_mnuClose");
            this.m_mnuClose.Click += new EventHandler(this.m_mnuClose_Click);
            // 
            // m_mnuEdit
            // 
            this.m_mnuEdit.DropDownItems.AddRange(new ToolStripItem[]{
            this.m_mnuUndo,
            this.m_mnuRedo});
            this.m_mnuEdit.Name = "m_mnuEdit";
            resources.ApplyResources(this.m_mnuEdit, "m_mnuEdit");
            // 
            // m_mnuUndo
            // 
            this.m_mnuUndo.Name = "m_mnuUndo";
            resources.ApplyResources(this.m_mnuUndo, "m_mnuUndo");
            // 
            // m_mnuRedo
            // 
            this.m_mnuRedo.Name = "m_mnuRedo";
            resources.ApplyResources(this.m_mnuRedo, "m_mnuRedo");
            // 
            // m_StatusBar
            // 
            this.m_StatusBar.Items.AddRange(new ToolStripItem[]{
            this.m_StatusText});
            resources.ApplyResources(this.m_StatusBar, "m_StatusBar");
            this.m_StatusBar.Name = "m_StatusBar";
            // 
            // m_StatusText
            // 
            this.m_StatusText.Name = "m_StatusText";
            resources.ApplyResources(this.m_StatusText, "m_StatusText");
            // 
            // m_sPracticeNotConfigured
            // 
            this.m_sPracticeNotConfigured.Description = null;
            resources.ApplyResources(this.m_sPracticeNotConfigured, "m_sPracticeNotConfigured");
            // 
            // m_sNoErrors
            // 
            this.m_sNoErrors.Description = null;
            resources.ApplyResources(this.m_sNoErrors, "m_sNoErrors");
            // 
            // m_sOneError
            // 
            this.m_sOneError.Description = null;
            resources.ApplyResources(this.m_sOneError, "m_sOneError");
            // 
            // m_sMultipleErrors
            // 
            this.m_sMultipleErrors.Description = null;
            resources.ApplyResources(this.m_sMultipleErrors, "m_sMultipleErrors");
            // 
            // frmPractices
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.m_pnlFormFill);
            this.Controls.Add(this.m_StatusBar);
            this.Controls.Add(this.m_pnlTop);
            this.Controls.Add(this.menuStrip1);
            this.MainMenuStrip = this.menuStrip1;
            this.MaximizeBox = false;
            this.Name = "frmPractices";
            this.PersistState = true;
            this.m_Splitter.Panel1.ResumeLayout(false);
            this.m_Splitter.Panel2.ResumeLayout(false);
            this.m_Splitter.ResumeLayout(false);
            this.contextMenuStrip1.ResumeLayout(false);
            this.m_pnlRightFill.ResumeLayout(false);
            this.pnlRightTop.ResumeLayout(false);
            this.contextMenuStrip1_old.ResumeLayout(false);
            this.m_pnlFormFill.ResumeLayout(false);
            this.m_pnlTop.ResumeLayout(false);
            this.m_pnlTop.PerformLayout();
            this.m_Toolbar.ResumeLayout(false);
            this.m_Toolbar.PerformLayout();
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.m_StatusBar.ResumeLayout(false);
            this.m_StatusBar.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }        
        private ToolStripSeparator toolStripSeparator2;
        /// <summary>
        /// Filled by LoadImageList after InitializeComponent; tree nodes refer to its entries by
        /// key.
        /// </summary>
        private ImageList imageList1;
        /// <summary>
        /// The context menu attached to m_Tree; ShowMenu shows or hides its response items
        /// depending on the clicked node.
        /// </summary>
        private ContextMenuStrip contextMenuStrip1;
        private ToolStripMenuItem newToolStripMenuItem;
        /// <summary>
        /// Runs the same handler as the older menu's add item, AddNewDefaultresponse.
        /// </summary>
        private ToolStripMenuItem toolStripMenuItem1;
        /// <summary>
        /// Runs the same handler as the older menu's delete item, DeleteDefaultResponse.
        /// </summary>
        private ToolStripMenuItem toolStripMenuItem2;
        private ToolStripMenuItem renameToolStripMenuItem;
        private ToolStripMenuItem deleteCategoryToolStripMenuItem;
        /// <summary>
        /// Placeholder shown over the right panel when a header or category node is selected.
        /// </summary>
        private Label lblPracticeDemo;
        #endregion Designer Generated Code
    }
}
