/*
 * A Windows Forms user control that shows one queued message as an Infragistics tree. It compares
 * the original IRem reader with its modified copy item by item and colors each node by whether the
 * item changed and whether it is complete. A caller sets OriginalIREM, ModifiedIREM, Comments,
 * QueueState and the menu state, then calls RefreshTree. RefreshTree creates the two repositories
 * on first use and rebuilds every node through BuildTree and its Add*Node helpers. Each node's Tag
 * holds the data object it shows. On a right click the exact type of that Tag picks which context
 * menu items appear, and clicks on those items go to MainApp or raise ViewDocumentSelected.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Infragistics.Win;
using Infragistics.Win.UltraWinTree;

using GalraNo.Core.Logging;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.UI;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Menu;
using GalraNo.Interfaces.QueueManager.Core;
using GalraNo.Interfaces.QueueManager.Database;
using GalraNo.Interfaces.QueueManager.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.IREM;

namespace GalraNo.Interfaces.QueueManager
{
    /// <summary>
    /// Implements IHoldingTankMenu through SetMenuState. The menu state it receives only decides
    /// which context menu items are enabled. Which items are visible is decided by the type of the
    /// right-clicked node's Tag.
    /// </summary>
    public class QueueMessageDetailTree : UserControl, IHoldingTankMenu
    {
        #region Fields

        /// <summary>
        /// GetCompositeNodeColor picks from these four colors: red for incomplete, dark orange for
        /// an unchanged complete item in a referral-recipient message, green for a changed complete
        /// item, black for an unchanged complete item. AddLabOrderNode compares colors with ==, so
        /// the four values must stay distinct or its green override would fire on the wrong items.
        /// </summary>
        private readonly Color ErrorColor = Color.Red;
        private readonly Color WarningColor = Color.DarkOrange;
        private readonly Color FixedColor = Color.Green;
        private readonly Color DefaultColor = Color.Black;

        /// <summary>
        /// Created on the first RefreshTree and reused afterwards. The builders call it for linked
        /// demographics, provider names and location names, so BuildTree only works after
        /// RefreshTree has set it.
        /// </summary>
        private INGDatabaseRepository ngRepository;
        /// <summary>
        /// Created on first use in the same way. AddMedicationNode calls it to decide each modified
        /// medication's IsComplete flag while the tree is built.
        /// </summary>
        private IMedicationRepository medicationRepository;

        /// <summary>
        /// originalIRem is the message as received and modifiedIRem is the edited copy. The
        /// builders pair their lists by position: medications and allergies walk the original
        /// count, lab orders and panels walk the modified count. The two sides must therefore hold
        /// matching lists, or the indexing throws ArgumentOutOfRangeException.
        /// </summary>
        private IRemReader originalIRem;
        private IRemReader modifiedIRem;

        /// <summary>
        /// Shown in the "Reason Failed" node. IsReferralRecipientType also searches it for a fixed
        /// phrase, and a match turns unchanged complete nodes orange.
        /// </summary>
        private String comments = "";
        private String queueId = "";
        /// <summary>
        /// Parsed by MessageStateHelper.GetStateFromString while lab orders are built. When it maps
        /// to MarkedForAutoGeneration, candidate lab orders are labelled and colored as marked.
        /// </summary>
        private String queueState = "";
        /// <summary>
        /// Starts as a fresh HoldingTankMenuState and is replaced as a whole by SetMenuState. It is
        /// read each time a context menu is prepared, so a new state takes effect on the next right
        /// click without a tree rebuild.
        /// </summary>
        private HoldingTankMenuState menuState = new HoldingTankMenuState();
        /// <summary>
        /// Copy of the original message type, set by AddMessageTypeNode during BuildTree. Every
        /// later builder and SetContextMenuForMessageDetail read it. It is empty until the first
        /// tree with a message type is built, and a build that stops early on an empty type leaves
        /// the previous value in place.
        /// </summary>
        private String messageType = "";
        #endregion

        #region Constructor

        /// <summary>
        /// Only creates the designer controls. The repositories and all tree content wait for
        /// RefreshTree.
        /// </summary>
        public QueueMessageDetailTree()
        {
            this.InitializeComponent();
        }
        #endregion

        #region Properties

        /// <summary>
        /// Host that every match and mark action is forwarded to, so it must be set before any
        /// context menu item is clicked. Hidden from designer serialization and from the property
        /// grid.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public IHTApplication MainApp { get; set; }

        /// <summary>
        /// The message as received. BuildTree reads its MessageDetail first, so it must be set
        /// before RefreshTree is called.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public IRemReader OriginalIREM
        {
            get
            {
                return this.originalIRem;
            }
            set
            {
                this.originalIRem = value;
            }
        }

        /// <summary>
        /// The edited copy compared against OriginalIREM. Most nodes carry its objects as their
        /// Tag, so match actions work on the modified data.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public IRemReader ModifiedIREM
        {
            get
            {
                return this.modifiedIRem;
            }
            set
            {
                this.modifiedIRem = value;
            }
        }

        public String QueueId
        {
            get
            {
                return this.queueId;
            }
            set
            {
                this.queueId = value;
            }
        }

        /// <summary>
        /// Read only while the tree is built. A later change does not appear until the next
        /// RefreshTree.
        /// </summary>
        public String Comments
        {
            get
            {
                return this.comments;
            }
            set
            {
                this.comments = value;
            }
        }
        /// <summary>
        /// Read only during lab order building. Changing it without a refresh leaves the
        /// auto-generation labels and colors as they were.
        /// </summary>
        public String QueueState
        {
            get
            {
                return this.queueState;
            }
            set
            {
                this.queueState = value;
            }
        }

        #endregion

        #region Tree Refresh

        /// <summary>
        /// Rebuilds the whole tree from the current property values. An exception from repository
        /// creation or from building is logged and swallowed, so the caller gets no signal, and the
        /// tree keeps whatever nodes were added before the failure.
        /// </summary>
        public void RefreshTree()
        {
            try
            {
                // The repositories are created once per control and then reused across refreshes.
                // Both use a log writer wrapped around the default log target.
                if (this.ngRepository == null)
                {
                    this.ngRepository = new NGDatabaseRepository(new LogWriterWrapper(Logger.DefaultLogTarget));
                }

                if (this.medicationRepository == null)
                {
                    this.medicationRepository = new MedicationRepository(new LogWriterWrapper(Logger.DefaultLogTarget));
                }

                // BeginUpdate stops repainting while nodes are cleared and re-added. The finally
                // runs EndUpdate even when building throws, so the tree is not left frozen.
                this.detailTree.BeginUpdate();
                try
                {
                    this.detailTree.Nodes.Clear();
                    this.BuildTree();
                }
                finally
                {
                    this.detailTree.EndUpdate();
                }
                // Expands every level after painting resumes, so detail rows such as name, DOB and
                // placer number are visible without clicking.
                this.detailTree.ExpandAll();
            }
            catch (Exception ex)
            {
                Logger.Error("QueueMessageDetailTree.RefreshTree threw exception: " + ex);
            }
        }
        #endregion

        #region Context Menu

        /// <summary>
        /// Runs on right-button release. It picks the node under the cursor and selects it, because
        /// the action methods find their target through GetSelectedNode and not through the clicked
        /// point. It then shapes the context menu from the exact runtime type of the node's Tag.
        /// Types are compared with ==, so a subclass of a listed type falls through to the default
        /// menu.
        /// </summary>
        private void detailTree_MouseUp(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                UltraTreeNode tempNode = null;

                tempNode = this.detailTree.GetNodeFromPoint(new Point(e.X, e.Y));

                // Empty space and untagged nodes get the default menu. Untagged nodes include the
                // Lab Orders, Medications, Allergies, Documents and Immunizations headers.
                if (tempNode == null || tempNode.Tag == null)
                {
                    this.SetContextMenuToDefault();
                }
                else
                {
                    tempNode.Selected = true;

                    if (tempNode.Tag.GetType() == typeof(Allergy))
                    {
                        this.SetContextMenuForAllergy();
                    }
                    else if (tempNode.Tag.GetType() == typeof(Demographics))
                    {
                        this.SetContextMenuForDemographics();
                    }
                    else if (tempNode.Tag.GetType() == typeof(Document))
                    {
                        this.SetContextMenuForDocument();
                    }
                    else if (tempNode.Tag.GetType() == typeof(Category))
                    {
                        this.SetContextMenuForCategory();
                    }
                    else if (tempNode.Tag.GetType() == typeof(Immunization))
                    {
                        // Immunization nodes have no action of their own and get the same default
                        // items as an untagged node.
                        this.SetContextMenuToDefault();
                    }
                    else if (tempNode.Tag.GetType() == typeof(LabOrder))
                    {
                        // A lab order passes its candidate flag, which decides whether the
                        // mark-for-auto-generation item is shown.
                        LabOrder order = (LabOrder)tempNode.Tag;
                        SetContextMenuForLabOrder(order.IsCandidateForAutoGeneration);
                    }
                    else if (tempNode.Tag.GetType() == typeof(LabPanel))
                    {
                        // Lab panel nodes, including their description and test identifier rows,
                        // show only the lab test identifier item.
                        this.SetContextMenuForLabPanel(tempNode);
                    }
                    else if (tempNode.Tag.GetType() == typeof(Medication))
                    {
                        this.SetContextMenuForMedication();
                    }
                    else if (tempNode.Tag.GetType() == typeof(MessageDetail))
                    {
                        // The root, message type and reason failed nodes all carry the original
                        // MessageDetail, so all three land here.
                        this.SetContextMenuForMessageDetail();
                    }
                    else if (tempNode.Tag.GetType() == typeof(Provider))
                    {
                        this.SetContextMenuForProvider();
                    }
                    else if (tempNode.Tag.GetType() == typeof(Location))
                    {
                        this.SetContextMenuForLocation();
                    }
                    else if (tempNode.Tag.GetType() == typeof(ExternalSystem))
                    {
                        this.SetContextMenuForExternalSystem();
                    }
                    else
                    {
                        this.SetContextMenuToDefault();
                    }
                }
            }
        }

        /// <summary>
        /// ***Context Menu Item Indexes***
        /// 0 = matchCategoryToolStripMenuItem
        /// 1 = matchDemographicToolStripMenuItem
        /// 2 = matchLocationToolStripMenuItem
        /// 3 = matchProviderToolStripMenuItem
        /// 4 = matchAllergyToolStripMenuItem
        /// 5 = matchMedicationToolStripMenuItem
        /// 6 = matchLabOrderToolStripMenuItem
        /// 7 = viewDocumentToolStripMenuItem
        /// 8 = markToolStripMenuItem
        /// 9 = matchExternalSystemToolStripMenuItem
        /// 10 = matchLabTestToolStripMenuItem
        /// </summary>
        private void HideAndDisableAllContextMenuItems()
        {
            // Every SetContextMenuFor* method starts here so that only the items it turns back on
            // remain. The foreach casts each item to ToolStripMenuItem, so adding a separator or
            // another item type to the strip would throw InvalidCastException here.
            foreach (ToolStripMenuItem item in this.detailTree.ContextMenuStrip.Items)
            {
                item.Visible = false;
                item.Enabled = false;
            }
        }

        /// <summary>
        /// Indexes 0 to 3 are the category, demographic, location and provider match items. These
        /// are the general choices for untagged and unrecognised nodes.
        /// </summary>
        private void SetContextMenuToDefault()
        {
            HideAndDisableAllContextMenuItems();

            this.detailTree.ContextMenuStrip.Items[0].Visible = true;
            this.detailTree.ContextMenuStrip.Items[1].Visible = true;
            this.detailTree.ContextMenuStrip.Items[2].Visible = true;
            this.detailTree.ContextMenuStrip.Items[3].Visible = true;

        }

        private void SetContextMenuForAllergy()
        {
            HideAndDisableAllContextMenuItems();

            this.detailTree.ContextMenuStrip.Items[4].Visible = true;

            this.SetContextMenuItemEnabledValues();
        }
        private void SetContextMenuForDemographics()
        {
            HideAndDisableAllContextMenuItems();

            this.detailTree.ContextMenuStrip.Items[1].Visible = true;

            this.SetContextMenuItemEnabledValues();
        }
        private void SetContextMenuForDocument()
        {
            HideAndDisableAllContextMenuItems();

            this.detailTree.ContextMenuStrip.Items[7].Visible = true;

            this.SetContextMenuItemEnabledValues();
        }
        private void SetContextMenuForCategory()
        {
            HideAndDisableAllContextMenuItems();

            this.detailTree.ContextMenuStrip.Items[0].Visible = true;

            this.SetContextMenuItemEnabledValues();
        }
        /// <summary>
        /// Index 6 is the lab order match item and index 8 is the mark item. The mark item's
        /// visibility follows the order's candidate flag, while SetContextMenuItemEnabledValues
        /// separately decides whether it can be clicked.
        /// </summary>
        private void SetContextMenuForLabOrder(bool isAutoGenerationCandidate)
        {
            HideAndDisableAllContextMenuItems();

            this.detailTree.ContextMenuStrip.Items[6].Visible = true;

            this.detailTree.ContextMenuStrip.Items[8].Visible = isAutoGenerationCandidate;

            this.SetContextMenuItemEnabledValues();
        }

        private void SetContextMenuForLabPanel(UltraTreeNode panelNode)
        {
            HideAndDisableAllContextMenuItems();

            this.detailTree.ContextMenuStrip.Items[10].Visible = true;

            this.SetContextMenuItemEnabledValues();
        }

        private void SetContextMenuForMedication()
        {
            HideAndDisableAllContextMenuItems();

            this.detailTree.ContextMenuStrip.Items[5].Visible = true;

            this.SetContextMenuItemEnabledValues();
        }
        private void SetContextMenuForMessageDetail()
        {
            HideAndDisableAllContextMenuItems();

            this.detailTree.ContextMenuStrip.Items[0].Visible = true;
            this.detailTree.ContextMenuStrip.Items[1].Visible = true;
            this.detailTree.ContextMenuStrip.Items[2].Visible = true;
            // For lab message types the provider item is hidden on the message detail menu. The
            // encounter and ordering provider nodes in the tree still offer it from their own
            // menu.
            this.detailTree.ContextMenuStrip.Items[3].Visible = !MessageTypeHelper.IsLabType(this.messageType);

            this.SetContextMenuItemEnabledValues();
        }
        private void SetContextMenuForProvider()
        {
            HideAndDisableAllContextMenuItems();

            this.detailTree.ContextMenuStrip.Items[3].Visible = true;

            this.SetContextMenuItemEnabledValues();
        }
        private void SetContextMenuForLocation()
        {
            HideAndDisableAllContextMenuItems();

            this.detailTree.ContextMenuStrip.Items[2].Visible = true;

            this.SetContextMenuItemEnabledValues();
        }

        private void SetContextMenuForExternalSystem()
        {
            HideAndDisableAllContextMenuItems();

            this.detailTree.ContextMenuStrip.Items[9].Visible = true;

            this.SetContextMenuItemEnabledValues();
        }

        /// <summary>
        /// Applies enabled flags to all eleven items whether or not they are visible, because
        /// hiding alone keeps the others out of view. For example, with MatchLabOrderEnabled false
        /// both the lab order item and the lab test item are disabled, since the two share that
        /// flag.
        /// </summary>
        private void SetContextMenuItemEnabledValues()
        {
            this.detailTree.ContextMenuStrip.Items[0].Enabled = this.menuState.MatchCategoryEnabled;
            this.detailTree.ContextMenuStrip.Items[1].Enabled = this.menuState.MatchPersonEnabled;
            this.detailTree.ContextMenuStrip.Items[2].Enabled = this.menuState.MatchLocationEnabled;
            this.detailTree.ContextMenuStrip.Items[3].Enabled = this.menuState.MatchProviderEnabled;
            this.detailTree.ContextMenuStrip.Items[4].Enabled = this.menuState.MatchAllergyEnabled;
            this.detailTree.ContextMenuStrip.Items[5].Enabled = this.menuState.MatchMedicationEnabled;
            this.detailTree.ContextMenuStrip.Items[6].Enabled = this.menuState.MatchLabOrderEnabled;

            //View Document always visible and active
            this.detailTree.ContextMenuStrip.Items[7].Enabled = true;

            //Mark Autogeneration
            this.detailTree.ContextMenuStrip.Items[8].Enabled = this.menuState.MarkAutoGenerationEnabled;

            this.detailTree.ContextMenuStrip.Items[9].Enabled = this.menuState.MatchExternalSystemEnabled;

            // Lab test identifier matching reuses the lab order flag; HoldingTankMenuState is not
            // read for a separate value here.
            this.detailTree.ContextMenuStrip.Items[10].Enabled = this.menuState.MatchLabOrderEnabled;
        }
        #endregion

        #region menu matching
        /// <summary>
        /// Each click handler below forwards to the private action method of the same name.
        /// </summary>
        private void matchCategoryToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.MatchCategory();
        }

        private void matchDemographicToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.MatchDemographic();
        }

        private void matchLocationToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.MatchLocation();
        }

        private void matchProviderToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.MatchProvider();
        }

        private void matchAllergyToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.MatchAllergy();
        }

        private void matchMedicationToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.MatchMedication();
        }

        private void matchLabOrderToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.MatchLabOrder();
        }

        private void matchLabTestToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.MatchLabTest();
        }

        private void viewDocumentToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.ViewDocument();
        }

        private void markToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.MarkForAutoGeneration();
        }

        private void matchExternalSystemToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.MatchExternalSystem();
        }


        /// <summary>
        /// Returns the first selected node, or null when nothing is selected. The right-click
        /// handler selects the clicked node first, so actions started from the context menu find
        /// the node that was clicked.
        /// </summary>
        private UltraTreeNode GetSelectedNode()
        {
            UltraTreeNode selectedNode = null;

            if (this.detailTree.SelectedNodes.Count != 0)
            {
                selectedNode = this.detailTree.SelectedNodes[0];
            }

            return selectedNode;
        }

        /// <summary>
        /// Acts on the whole message through MainApp; the selected node is not read.
        /// </summary>
        private void MatchCategory()
        {
            Logger.Trace("QueueMessageDetailTree.MatchCategory called");

            this.MainApp.MatchCategories();

            Logger.Trace("QueueMessageDetailTree.MatchCategory exited");
        }

        /// <summary>
        /// Also message-wide: the selected demographics node is not passed to the host.
        /// </summary>
        private void MatchDemographic()
        {
            Logger.Trace("QueueMessageDetailTree.MatchDemographic called");

            this.MainApp.MatchPerson();

            Logger.Trace("QueueMessageDetailTree.MatchDemographic exited");
        }

        private void MatchLocation()
        {
            Logger.Trace("QueueMessageDetailTree.MatchLocation called");

            this.MainApp.MatchLocation();

            Logger.Trace("QueueMessageDetailTree.MatchLocation exited");
        }

        /// <summary>
        /// Picks between two host calls. A selected Provider flagged IsLabProvider is matched
        /// through MatchLabProvider with its LabIndex cast to int. Any other Provider, any other
        /// tag type and a tagless node all fall back to the message-level MatchProvider.
        /// </summary>
        private void MatchProvider()
        {
            Logger.Trace("QueueMessageDetailTree.MatchProvider called");

            UltraTreeNode selectedNode = this.GetSelectedNode();

            if (null != selectedNode.Tag &&
                selectedNode.Tag.GetType() == typeof(GalraNo.Interfaces.QueueManager.Contracts.IREM.Provider))
            {
                GalraNo.Interfaces.QueueManager.Contracts.IREM.Provider provider = (GalraNo.Interfaces.QueueManager.Contracts.IREM.Provider)selectedNode.Tag;

                if (provider.IsLabProvider)
                {
                    this.MainApp.MatchLabProvider((int)provider.LabIndex);
                }
                else
                {
                    this.MainApp.MatchProvider();
                }
            }
            else
            {
                this.MainApp.MatchProvider();
            }

            Logger.Trace("QueueMessageDetailTree.MatchProvider exited");
        }

        /// <summary>
        /// Passes the selected allergy's Index, converted with Convert.ToInt32, to MainApp. Any
        /// exception in this path, including a failed conversion, is logged and swallowed, so a
        /// click never raises an error to the caller.
        /// </summary>
        private void MatchAllergy()
        {
            Logger.Trace("QueueMessageDetailTree.MatchAllergy called");

            try
            {
                UltraTreeNode selectedNode = this.GetSelectedNode();

                Allergy allergy = selectedNode.Tag as Allergy;

                if (allergy == null)
                {
                    Logger.Error("QueueMessageDetailTree.MatchAllergy called but node tag is null.");
                }

                this.MainApp.MatchAllergy(Convert.ToInt32(allergy.Index));
            }
            catch (Exception ex)
            {
                Logger.Error("QueueMessageDetailTree.MatchAllergy threw exception: " + ex);
            }

            Logger.Trace("QueueMessageDetailTree.MatchAllergy exited");
        }

        /// <summary>
        /// Only a node whose Tag is exactly a Medication starts a match. The name, unit, quantity
        /// and sig text rows carry the original Medication, so they qualify too and pass that
        /// object's Index. Any other selection is logged as cancelled.
        /// </summary>
        private void MatchMedication()
        {
            UltraTreeNode selectedNode = this.GetSelectedNode();

            if (null != selectedNode.Tag &&
                selectedNode.Tag.GetType() == typeof(GalraNo.Interfaces.QueueManager.Contracts.IREM.Medication))
            {
                Medication medication = selectedNode.Tag as Medication;

                if (medication == null)
                {
                    Logger.Error("QueueMessageDetailTree.MatchMedication : Clicked node tag is NULL.");
                }

                this.MainApp.MatchMedication(Convert.ToInt32(medication.Index));
            }
            else
            {
                Logger.Info("QueueMessageDetailTree.MatchMedication : Medication node not selected, edit cancelled.");

                Logger.Trace("QueueMessageDetailTree.MatchMedication exited");
            }
        }

        /// <summary>
        /// The lab order, placer number, status, auto-generation and lab panels header nodes all
        /// carry the modified LabOrder. Right-clicking any of them therefore matches that order by
        /// its Index.
        /// </summary>
        private void MatchLabOrder()
        {
            UltraTreeNode selectedNode = this.GetSelectedNode();

            if (null != selectedNode.Tag &&
                selectedNode.Tag.GetType() == typeof(GalraNo.Interfaces.QueueManager.Contracts.IREM.LabOrder))
            {
                GalraNo.Interfaces.QueueManager.Contracts.IREM.LabOrder labOrder = (GalraNo.Interfaces.QueueManager.Contracts.IREM.LabOrder)selectedNode.Tag;

                this.MainApp.MatchLabOrder(labOrder.Index);
            }
            else
            {
                Logger.Info("QueueMessageDetailTree.MatchLabOrder : LabOrder node not selected, edit cancelled.");

                Logger.Trace("QueueMessageDetailTree.MatchLabOrder exited");
            }
        }

        /// <summary>
        /// Identifies one panel by its order number, its order index and its panel index. The panel
        /// node, its description row and its test identifier row all carry the same LabPanel, so
        /// any of them starts this match.
        /// </summary>
        private void MatchLabTest()
        {
            UltraTreeNode selectedNode = this.GetSelectedNode();

            if (null != selectedNode.Tag &&
                selectedNode.Tag.GetType() == typeof(GalraNo.Interfaces.QueueManager.Contracts.IREM.LabPanel))
            {
                GalraNo.Interfaces.QueueManager.Contracts.IREM.LabPanel panel = (GalraNo.Interfaces.QueueManager.Contracts.IREM.LabPanel)selectedNode.Tag;

                this.MainApp.MatchLabTest(panel.LabOrderNumber, panel.LabOrderIndex, panel.PanelIndex);
            }
            else
            {
                Logger.Info("QueueMessageDetailTree.MatchLabTest : LabPanel node not selected, edit cancelled.");

                Logger.Trace("QueueMessageDetailTree.MatchLabTest exited");
            }


        }


        /// <summary>
        /// Raises ViewDocumentSelected with the document's Index instead of calling MainApp. A
        /// selection not tagged exactly with Document does nothing. The description and source rows
        /// carry the same Document, so they open it as well.
        /// </summary>
        private void ViewDocument()
        {
            UltraTreeNode selectedNode = this.GetSelectedNode();

            if (null == selectedNode.Tag ||
                selectedNode.Tag.GetType() != typeof(Document))
            {
                return;
            }

            int documentIndex = ((Document)selectedNode.Tag).Index;

            ViewDocumentEventArgs eventArgs = new ViewDocumentEventArgs(documentIndex);

            this.OnViewDocumentSelected(eventArgs);
        }

        /// <summary>
        /// Asks the host to mark its own selection of invalid placer numbers; the tree node is not
        /// read.
        /// </summary>
        private void MarkForAutoGeneration()
        {
            Logger.Trace("QueueMessageDetailTree.MarkForAutoGeneration called");

            this.MainApp.MarkSelectedInvalidPlacerNumbers();

            Logger.Trace("QueueMessageDetailTree.MarkForAutoGeneration exited");
        }

        private void MatchExternalSystem()
        {
            Logger.Trace("QueueMessageDetailTree.MatchExternalSystem called");

            this.MainApp.MatchExternalSystem();

            Logger.Trace("QueueMessageDetailTree.MatchExternalSystem exited");
        }
        #endregion

        #region Events

        /// <summary>
        /// Declared as a plain EventHandler, so subscribers receive the QueueDetailEventArgs only
        /// as EventArgs and must cast it to reach its data.
        /// </summary>
        public event EventHandler IREMUpdated;
        protected virtual void OnIREMUpdated(QueueDetailEventArgs e)
        {
            if (this.IREMUpdated != null)
            {
                this.IREMUpdated(this, e);
            }
        }

        /// <summary>
        /// Same pattern as IREMUpdated. ViewDocument supplies a ViewDocumentEventArgs that carries
        /// the document index, which subscribers must cast to read.
        /// </summary>
        public event EventHandler ViewDocumentSelected;
        protected virtual void OnViewDocumentSelected(ViewDocumentEventArgs e)
        {
            if (this.ViewDocumentSelected != null)
            {
                this.ViewDocumentSelected(this, e);
            }
        }
        #endregion

        #region Tree Construction

        /// <summary>
        /// Builds the tree in a fixed order: root, message type, reason, external system,
        /// demographics, provider and location, then the sections the message type calls for.
        /// AddMessageTypeNode must run before every other builder, because it sets the messageType
        /// they test. An empty message type leaves the tree with no nodes at all.
        /// </summary>
        private void BuildTree()
        {
            if (this.originalIRem.MessageDetail.MessageType == "")
            {
                return;
            }

            UltraTreeNode rootNode = this.CreateRootNode();

            this.AddMessageTypeNode(rootNode);

            this.AddMessageCommentsNode(rootNode);

            this.AddExternalSystemNode(rootNode);

            this.AddDemographicsNode(rootNode);

            // Lab messages label the message-level provider "Encounter Provider", because each lab
            // order adds its own "Ordering Provider" node below it.
            if (!MessageTypeHelper.IsLabType(this.messageType))
            {
                this.AddProviderNode(rootNode);
            }
            else
            {
                this.AddProviderNode(rootNode, "Encounter Provider");
            }
            // HIE document messages get no location node. Every other type gets one, including lab
            // types.
            if (!MessageTypeHelper.IsHieDocumentType(this.messageType))
            {
                this.AddLocationNode(rootNode);
            }

            if (MessageTypeHelper.IsLabType(this.messageType))
            {
                this.AddLabOrdersNode(rootNode);
            }

            // Document types show a Categories node; EPM document types list documents without
            // one. A type that passes both checks gets two Documents sections.
            if (MessageTypeHelper.IsDocumentType(this.messageType))
            {
                this.AddDocumentsNode(rootNode, true);
            }

            if (MessageTypeHelper.IsEPMDocumentType(this.messageType))
            {
                this.AddDocumentsNode(rootNode, false);
            }

            if (MessageTypeHelper.IsMedicationType(this.messageType))
            {
                this.AddMedicationsNode(rootNode);
            }

            if (MessageTypeHelper.IsAllergyType(this.messageType))
            {
                this.AddAllergiesNode(rootNode);
            }

            if (MessageTypeHelper.IsImmunizationType(this.messageType))
            {
                this.AddImmunizationsNode(rootNode);
            }

            if (MessageTypeHelper.IsVitalSignsType(this.messageType))
            {
                this.AddVitalSignsNode(rootNode);
            }

            if (MessageTypeHelper.IsEquipmentTemplateDataType(this.messageType))
            {
                this.AddEquipmentTemplateDatasNode(rootNode);
            }
        }

        /// <summary>
        /// The root carries the original MessageDetail, so right-clicking it gives the message
        /// detail menu.
        /// </summary>
        private UltraTreeNode CreateRootNode()
        {
            UltraTreeNode rootNode = this.detailTree.Nodes.Add();
            rootNode.Text = "Message Detail";
            rootNode.Tag = this.originalIRem.MessageDetail;
            return rootNode;
        }

        private void AddMessageTypeNode(UltraTreeNode parentNode)
        {
            UltraTreeNode messageTypeNode = parentNode.Nodes.Add();
            // The text is taken straight from the original message, with no "(blank)"
            // substitution. BuildTree has already returned when the type is empty, so it is never
            // blank here.
            messageTypeNode.Text = "Message Type : " + this.originalIRem.MessageDetail.MessageType;
            messageTypeNode.Tag = this.originalIRem.MessageDetail;

            //shows which messageType the queue is currently set to
            this.messageType = this.originalIRem.MessageDetail.MessageType;
        }

        /// <summary>
        /// The reason text is shown bold and unchanged from Comments. An empty value shows as
        /// "Reason Failed : " because GetProperNodeText is not applied here.
        /// </summary>
        private void AddMessageCommentsNode(UltraTreeNode parentNode)
        {
            UltraTreeNode messageCommentsNode = parentNode.Nodes.Add();
            messageCommentsNode.Text = "Reason Failed : " + this.comments;
            messageCommentsNode.Override.NodeAppearance.FontData.Bold = DefaultableBoolean.True;
            messageCommentsNode.Tag = this.originalIRem.MessageDetail;
        }

        /// <summary>
        /// Only lab messages whose original external system is incomplete get this node; a complete
        /// one is not shown. Its color and arrow text compare original with modified. For example,
        /// an incomplete original changed to a complete system reads "External System : X --&gt; Y"
        /// in green.
        /// </summary>
        private void AddExternalSystemNode(UltraTreeNode parentNode)
        {
            if (MessageTypeHelper.IsLabType(this.messageType) && 
                !this.originalIRem.MessageDetail.ExternalSystem.IsComplete)
            {
                bool unchanged = this.originalIRem.MessageDetail.ExternalSystem.IsEquivalent(this.modifiedIRem.MessageDetail.ExternalSystem);

                Color externalSystemNodeColor = GetCompositeNodeColor(unchanged, this.modifiedIRem.MessageDetail.ExternalSystem.IsComplete);

                UltraTreeNode externalSystemNode = parentNode.Nodes.Add();
                externalSystemNode.Text = "External System : " + GetProperNodeText(this.originalIRem.MessageDetail.ExternalSystem.Name);

                if (!unchanged)
                {
                    externalSystemNode.Text += GetTextAsIndicatingModified(this.modifiedIRem.MessageDetail.ExternalSystem.Name);
                }

                // Carries the modified external system, so the context menu offers the external
                // system match.
                externalSystemNode.Tag = this.modifiedIRem.MessageDetail.ExternalSystem;
                externalSystemNode.Override.NodeAppearance.ForeColor = externalSystemNodeColor;
            }
        }

        /// <summary>
        /// Colors the section by comparing original and modified demographics. When nothing changed
        /// and the original is complete, the record linked by PersonId is fetched from the
        /// repository. Each child row then shows the stored value after the arrow, beside the value
        /// the message carried.
        /// </summary>
        private void AddDemographicsNode(UltraTreeNode parentNode)
        {
            bool unchanged = this.originalIRem.Demographics.IsEquivalent(this.modifiedIRem.Demographics);

            Color demographicsNodeColor = GetCompositeNodeColor(unchanged, this.modifiedIRem.Demographics.IsComplete);

            UltraTreeNode demographicsNode = parentNode.Nodes.Add();
            demographicsNode.Text = "Demographics";
            demographicsNode.Tag = this.modifiedIRem.Demographics;
            demographicsNode.Override.NodeAppearance.ForeColor = demographicsNodeColor;

            Demographics linkedDemographics = null;

            if (unchanged && this.originalIRem.Demographics.IsComplete)
            {
                linkedDemographics = this.ngRepository.GetDemographicsForPersonId(this.originalIRem.Demographics.PersonId);
            }

            // The four child rows share the parent's color and the same comparison inputs. Each
            // decides its own arrow text from these.
            this.AddDemographicsNameNode(demographicsNode, demographicsNodeColor, unchanged, linkedDemographics);
            this.AddDemographicsDOBNode(demographicsNode, demographicsNodeColor, unchanged, linkedDemographics);
            this.AddDemographicsSexNode(demographicsNode, demographicsNodeColor, unchanged, linkedDemographics);
            this.AddDemographicsSSNNode(demographicsNode, demographicsNodeColor, unchanged, linkedDemographics);
        }

        /// <summary>
        /// Three cases. A change shows original --&gt; modified. No change with both sides complete
        /// shows original --&gt; linked record. Otherwise only the original is shown. For example,
        /// an unchanged complete message "X" whose linked record holds "Y" reads "Name : X --&gt;
        /// Y" in black.
        /// </summary>
        private void AddDemographicsNameNode(UltraTreeNode parentNode, Color nodeColor, bool demographicsUnchanged, Demographics secondaryDemographics)
        {
            UltraTreeNode demographicsNameNode = parentNode.Nodes.Add();
            demographicsNameNode.Text = "Name : " + GetProperNodeText(this.originalIRem.Demographics.FullNameText);

            if (demographicsUnchanged)
            {
                if (originalIRem.Demographics.IsComplete && secondaryDemographics.IsComplete)
                {
                    demographicsNameNode.Text += GetTextAsIndicatingModified(secondaryDemographics.FullNameText);
                }
            }
            else
            {
                demographicsNameNode.Text += GetTextAsIndicatingModified(this.modifiedIRem.Demographics.FullNameText);
            }

            demographicsNameNode.Tag = this.modifiedIRem.Demographics;
            demographicsNameNode.Override.NodeAppearance.ForeColor = nodeColor;
        }

        /// <summary>
        /// Uses the same three cases as the name row. Each date goes through
        /// DateOfBirthStringFormatter.Format, so both sides of the arrow are rendered in one format
        /// before "(blank)" substitution applies to the original.
        /// </summary>
        private void AddDemographicsDOBNode(UltraTreeNode parentNode, Color nodeColor, bool demographicsUnchanged, Demographics secondaryDemographics)
        {

            UltraTreeNode demographicsDOBNode = parentNode.Nodes.Add();
            demographicsDOBNode.Text = "DOB : " + GetProperNodeText(DateOfBirthStringFormatter.Format(this.originalIRem.Demographics.DOB));

            if (demographicsUnchanged)
            {
                if (originalIRem.Demographics.IsComplete && secondaryDemographics.IsComplete)
                {
                    demographicsDOBNode.Text += GetTextAsIndicatingModified(DateOfBirthStringFormatter.Format(secondaryDemographics.DOB));
                }
            }
            else
            {
                demographicsDOBNode.Text += GetTextAsIndicatingModified(DateOfBirthStringFormatter.Format(this.modifiedIRem.Demographics.DOB));
            }

            demographicsDOBNode.Tag = this.modifiedIRem.Demographics;
            demographicsDOBNode.Override.NodeAppearance.ForeColor = nodeColor;
        }

        /// <summary>
        /// Same three-case layout as the name row, using the Sex field.
        /// </summary>
        private void AddDemographicsSexNode(UltraTreeNode parentNode, Color nodeColor, bool demographicsUnchanged, Demographics secondaryDemographics)
        {

            UltraTreeNode demographicsSexNode = parentNode.Nodes.Add();
            demographicsSexNode.Text = "Sex : " + GetProperNodeText(this.originalIRem.Demographics.Sex);

            if (demographicsUnchanged)
            {
                if (originalIRem.Demographics.IsComplete && secondaryDemographics.IsComplete)
                {
                    demographicsSexNode.Text += GetTextAsIndicatingModified(secondaryDemographics.Sex);
                }
            }
            else
            {
                demographicsSexNode.Text += GetTextAsIndicatingModified(this.modifiedIRem.Demographics.Sex);
            }

            demographicsSexNode.Tag = this.modifiedIRem.Demographics;
            demographicsSexNode.Override.NodeAppearance.ForeColor = nodeColor;
        }

        /// <summary>
        /// Same three-case layout as the name row, using the SSN field. Only the original value
        /// gets the "(blank)" substitution.
        /// </summary>
        private void AddDemographicsSSNNode(UltraTreeNode parentNode, Color nodeColor, bool demographicsUnchanged, Demographics secondaryDemographics)
        {

            UltraTreeNode demographicsSSNNode = parentNode.Nodes.Add();
            demographicsSSNNode.Text = "SSN : " + GetProperNodeText(this.originalIRem.Demographics.SSN);

            if (demographicsUnchanged)
            {
                if (originalIRem.Demographics.IsComplete && secondaryDemographics.IsComplete)
                {
                    demographicsSSNNode.Text += GetTextAsIndicatingModified(secondaryDemographics.SSN);
                }
            }
            else
            {
                demographicsSSNNode.Text += GetTextAsIndicatingModified(this.modifiedIRem.Demographics.SSN);
            }

            demographicsSSNNode.Tag = this.modifiedIRem.Demographics;
            demographicsSSNNode.Override.NodeAppearance.ForeColor = nodeColor;
        }

        /// <summary>
        /// Message-level overload: it takes both providers from the IRem pair and delegates. Lab
        /// orders call the four-argument overload directly with their own providers.
        /// </summary>
        private void AddProviderNode(UltraTreeNode parentNode, string providerNodeText = "Provider")
        {
            Provider originalProvider = originalIRem.Provider;
            Provider modifiedProvider = modifiedIRem.Provider;

            AddProviderNode(parentNode, providerNodeText, originalProvider, modifiedProvider);
        }

        /// <summary>
        /// The parent node and its name row share one color and the same modified Provider tag, so
        /// both open the provider menu. Unchanged and complete is black, or orange in a
        /// referral-recipient message. Changed and complete is green, and incomplete is red.
        /// </summary>
        private void AddProviderNode(UltraTreeNode parentNode, string providerNodeText, Provider originalProvider, Provider modifiedProvider)
        {
            bool unchanged = originalProvider.IsEquivalent(modifiedProvider);

            UltraTreeNode providerNode = parentNode.Nodes.Add();

            Color providerNodeColor = GetCompositeNodeColor(unchanged, modifiedProvider.IsComplete);

            providerNode.Text = providerNodeText;
            this.AddProviderNameNode(providerNode, providerNodeColor, unchanged, originalProvider, modifiedProvider);
            providerNode.Tag = modifiedProvider;
            providerNode.Override.NodeAppearance.ForeColor = providerNodeColor;
        }

        /// <summary>
        /// When the original provider has an id but no name, its name is looked up by id within the
        /// current user's enterprise and practice. The value after the arrow is the modified
        /// FullNameText as it stands, with no lookup and no "(blank)" substitution.
        /// </summary>
        private void AddProviderNameNode(UltraTreeNode parentNode, Color nodeColor, bool providerUnchanged, Provider originalProvider, Provider modifiedProvider)
        {
            UltraTreeNode providerNameNode = parentNode.Nodes.Add();
            providerNameNode.Text = "Name : ";
            if (originalProvider.FullNameText == "" && originalProvider.ProviderId != "")
            {
                providerNameNode.Text += GetProperNodeText(this.ngRepository.GetProviderNameFromId(originalProvider.ProviderId, UserSession.Instance.User.EnterpriseId, UserSession.Instance.User.PracticeId));
            }
            else
            {
                providerNameNode.Text += GetProperNodeText(originalProvider.FullNameText);
            }

            if (!providerUnchanged)
            {
                providerNameNode.Text += GetTextAsIndicatingModified(modifiedProvider.FullNameText);
            }

            providerNameNode.Tag = modifiedProvider;
            providerNameNode.Override.NodeAppearance.ForeColor = nodeColor;
        }

        /// <summary>
        /// The location node and its name row share one color and carry the modified Location.
        /// </summary>
        private void AddLocationNode(UltraTreeNode parentNode)
        {
            bool unchanged = this.originalIRem.Location.IsEquivalent(this.modifiedIRem.Location);

            UltraTreeNode locationNode = parentNode.Nodes.Add();

            Color locationNodeColor = GetCompositeNodeColor(unchanged, this.modifiedIRem.Location.IsComplete);

            locationNode.Text = "Location";
            this.AddLocationNameNode(locationNode, locationNodeColor, unchanged);
            locationNode.Tag = this.modifiedIRem.Location;
            locationNode.Override.NodeAppearance.ForeColor = locationNodeColor;
        }

        /// <summary>
        /// Location names always come from the repository by id. An empty original id shows
        /// "(blank)" without a lookup. The modified name is looked up only when the location
        /// changed.
        /// </summary>
        private void AddLocationNameNode(UltraTreeNode parentNode, Color nodeColor, bool locationUnchanged)
        {
            UltraTreeNode locationNameNode = parentNode.Nodes.Add();
            locationNameNode.Text = "Name : ";

            if (this.originalIRem.Location.LocationId == "")
            {
                locationNameNode.Text += GetProperNodeText("");
            }
            else
            {
                locationNameNode.Text += GetProperNodeText(this.ngRepository.GetLocationNameFromId(this.originalIRem.Location.LocationId));
            }

            if (!locationUnchanged)
            {
                locationNameNode.Text += GetTextAsIndicatingModified(this.ngRepository.GetLocationNameFromId(this.modifiedIRem.Location.LocationId));
            }

            locationNameNode.Tag = this.modifiedIRem.Location;
            locationNameNode.Override.NodeAppearance.ForeColor = nodeColor;
        }

        /// <summary>
        /// Walks the original list and reads the modified list at the same position, so the
        /// modified list must hold at least as many medications.
        /// </summary>
        private void AddMedicationsNode(UltraTreeNode parentNode)
        {
            UltraTreeNode medicationsNode = parentNode.Nodes.Add();
            medicationsNode.Text = "Medications";

            for (int ii = 0; ii < this.originalIRem.Medications.Count; ++ii)
            {
                this.AddMedicationNode(medicationsNode, this.originalIRem.Medications[ii], this.modifiedIRem.Medications[ii]);
            }
        }

        /// <summary>
        /// Overwrites the modified medication's IsComplete with whether its NdcID exists in the
        /// medication repository. This changes ModifiedIREM on every build, and the node color then
        /// uses the fresh flag.
        /// </summary>
        private void AddMedicationNode(UltraTreeNode parentNode, Medication originalMedication, Medication modifiedMedication)
        {
            bool unchanged = originalMedication.IsEquivalent(modifiedMedication);

            UltraTreeNode medicationNode = parentNode.Nodes.Add();
            modifiedMedication.IsComplete = this.medicationRepository.MedicationExistsInDatabase(modifiedMedication.NdcID);

            Color medicationNodeColor = GetCompositeNodeColor(unchanged, modifiedMedication.IsComplete);

            // The caption comes from the original medication, so a change is visible only in the
            // child rows.
            medicationNode.Text = originalMedication.GetCaptionString();
            this.AddMedicationNameNode(medicationNode, originalMedication, modifiedMedication, medicationNodeColor, unchanged);
            this.AddMedicationUnitNode(medicationNode, originalMedication, modifiedMedication, medicationNodeColor, unchanged);
            this.AddMedicationQuantityNode(medicationNode, originalMedication, modifiedMedication, medicationNodeColor, unchanged);
            this.AddMedicationSigTextNode(medicationNode, originalMedication, modifiedMedication, medicationNodeColor, unchanged);
            medicationNode.Tag = modifiedMedication;
            medicationNode.Override.NodeAppearance.ForeColor = medicationNodeColor;
        }

        /// <summary>
        /// The name and unit rows show original --&gt; modified when changed. The quantity and sig
        /// text rows show only the original value.
        /// </summary>
        private void AddMedicationNameNode(UltraTreeNode parentNode, Medication originalMedication, Medication modifiedMedication, Color nodeColor, bool unchanged)
        {
            UltraTreeNode medicationNameNode = parentNode.Nodes.Add();
            medicationNameNode.Text = "Name : " + originalMedication.DrugName;
            medicationNameNode.Override.NodeAppearance.ForeColor = nodeColor;

            if(!unchanged)
            {
                medicationNameNode.Text += GetTextAsIndicatingModified(modifiedMedication.DrugName);
            }
            
            // The child rows carry the original Medication. Because the type still matches,
            // right-clicking them offers the medication match.
            medicationNameNode.Tag = originalMedication;
        }

        private void AddMedicationQuantityNode(UltraTreeNode parentNode, Medication originalMedication, Medication modifiedMedication, Color nodeColor, bool unchanged)
        {
            UltraTreeNode medicationQuantityNode = parentNode.Nodes.Add();
            medicationQuantityNode.Text = "Quantity : " + originalMedication.Quantity;
            medicationQuantityNode.Override.NodeAppearance.ForeColor = nodeColor;

            medicationQuantityNode.Tag = originalMedication; 
        }

        private void AddMedicationUnitNode(UltraTreeNode parentNode, Medication originalMedication, Medication modifiedMedication, Color nodeColor, bool unchanged)
        {
            UltraTreeNode medicationUnitNode = parentNode.Nodes.Add();
            medicationUnitNode.Text = "Unit : " + originalMedication.Unit;
            medicationUnitNode.Override.NodeAppearance.ForeColor = nodeColor;

            if(!unchanged)
            {
                medicationUnitNode.Text += GetTextAsIndicatingModified(modifiedMedication.Unit);
            }

            medicationUnitNode.Tag = originalMedication;
        }

        private void AddMedicationSigTextNode(UltraTreeNode parentNode, Medication originalMedication, Medication modifiedMedication, Color nodeColor, bool unchanged)
        {
            UltraTreeNode medicationSigTextNode = parentNode.Nodes.Add();
            medicationSigTextNode.Text = "Sig Text : " + originalMedication.SigText;
            medicationSigTextNode.Override.NodeAppearance.ForeColor = nodeColor;

            medicationSigTextNode.Tag = originalMedication;
        }

        /// <summary>
        /// Pairs allergies by position over the original count; the modified list must be at least
        /// as long.
        /// </summary>
        private void AddAllergiesNode(UltraTreeNode parentNode)
        {
            UltraTreeNode allergiesNode = parentNode.Nodes.Add();
            allergiesNode.Text = "Allergies";

            for (int ii = 0; ii < this.originalIRem.Allergies.Count; ++ii)
            {
                this.AddAllegryNode(allergiesNode, this.originalIRem.Allergies[ii], this.modifiedIRem.Allergies[ii]);
            }
        }

        /// <summary>
        /// One node per allergy with no children. It shows the original caption, followed by the
        /// modified caption after the arrow when changed. The node carries the modified allergy,
        /// whose Index MatchAllergy passes on.
        /// </summary>
        private void AddAllegryNode(UltraTreeNode parentNode, Allergy originalAllergy, Allergy modifiedAllergy)
        {
            bool unchanged = originalAllergy.IsEquivalent(modifiedAllergy);

            UltraTreeNode allergyNode = parentNode.Nodes.Add();
            allergyNode.Text = originalAllergy.GetCaptionString();

            if (!unchanged)
            {
                allergyNode.Text += GetTextAsIndicatingModified(modifiedAllergy.GetCaptionString());
            }

            allergyNode.Tag = modifiedAllergy;
            allergyNode.Override.NodeAppearance.ForeColor = GetCompositeNodeColor(unchanged, modifiedAllergy.IsComplete);
        }

        /// <summary>
        /// Immunizations are listed from the original only, with no comparison or color. Their menu
        /// is the default one.
        /// </summary>
        private void AddImmunizationsNode(UltraTreeNode parentNode)
        {
            UltraTreeNode immunizationsNode = parentNode.Nodes.Add();
            immunizationsNode.Text = "Immunizations";

            foreach (Immunization immunization in this.originalIRem.Immunizations)
            {
                this.AddImmunizationNode(immunizationsNode, immunization);
            }
        }

        private void AddImmunizationNode(UltraTreeNode parentNode, Immunization immunization)
        {
            UltraTreeNode immunizationNode = parentNode.Nodes.Add();
            immunizationNode.Text = immunization.GetCaptionString();
            immunizationNode.Tag = immunization;
        }

        /// <summary>
        /// A message with exactly one document labels its node "Document" instead of the caption.
        /// With several, each shows its own caption. Documents come from the original list only and
        /// are not compared.
        /// </summary>
        private void AddDocumentsNode(UltraTreeNode parentNode, bool showCategories)
        {
            UltraTreeNode documentsNode = parentNode.Nodes.Add();
            documentsNode.Text = "Documents";

            if (showCategories)
            {
                this.AddCategoriesNode(documentsNode);
            }

            foreach (Document document in this.originalIRem.Documents)
            {
                this.AddDocumentNode(documentsNode, document, this.originalIRem.Documents.Count == 1);
            }
        }

        /// <summary>
        /// Categories are read only from the first modified document. Whole first documents are
        /// compared once, so one changed flag colors every category. With no categories the node
        /// carries a new empty Category, which still gives the category menu and has no children.
        /// </summary>
        private void AddCategoriesNode(UltraTreeNode parentNode)
        {
            if (this.originalIRem.Documents.Count != 0)
            {
                UltraTreeNode categoriesNode = parentNode.Nodes.Add();
                categoriesNode.Text = "Categories";

                Document modifiedDocument = this.modifiedIRem.Documents[0];

                if (modifiedDocument.Categories.Count == 0)
                {
                    categoriesNode.Tag = new Category();
                    return;
                }

                categoriesNode.Tag = this.modifiedIRem.Documents[0].Categories[0];

                bool unchanged = modifiedDocument.IsEquivalent(this.originalIRem.Documents[0]);

                foreach (Category category in modifiedDocument.Categories)
                {
                    this.AddCategoryNode(categoriesNode, category, unchanged);
                }
            }
        }

        /// <summary>
        /// Category color combines the shared document-level change flag with the category's own
        /// IsComplete.
        /// </summary>
        private void AddCategoryNode(UltraTreeNode parentNode, Category category, bool unchanged)
        {
            UltraTreeNode categoryNode = parentNode.Nodes.Add();
            categoryNode.Text = GetProperNodeText(category.GetCaptionString());
            categoryNode.Tag = category;
            categoryNode.Override.NodeAppearance.ForeColor = GetCompositeNodeColor(unchanged, category.IsComplete);
        }

        /// <summary>
        /// The node and its description and source rows all carry the same Document, so any of them
        /// can open it through ViewDocument.
        /// </summary>
        private void AddDocumentNode(UltraTreeNode parentNode, Document document, bool onlyDocument)
        {
            UltraTreeNode documentNode = parentNode.Nodes.Add();

            if (onlyDocument)
            {
                documentNode.Text = "Document";
            }
            else
            {
                documentNode.Text = document.GetCaptionString();
            }

            documentNode.Tag = document;
            this.AddDocumentDescriptionNode(documentNode, document);
            this.AddDocumentSourceNode(documentNode, document);
        }

        private void AddDocumentDescriptionNode(UltraTreeNode parentNode, Document document)
        {
            UltraTreeNode documentDescriptionNode = parentNode.Nodes.Add();
            documentDescriptionNode.Text = "Description : " + GetProperNodeText(document.Description);
            documentDescriptionNode.Tag = document;
        }

        private void AddDocumentSourceNode(UltraTreeNode parentNode, Document document)
        {
            UltraTreeNode documentSourceNode = parentNode.Nodes.Add();
            documentSourceNode.Text = "Source : " + GetProperNodeText(document.Source);
            documentSourceNode.Tag = document;
        }

        /// <summary>
        /// Walks the modified lab orders and reads originals by position, the reverse of the
        /// medication and allergy loops; both lists must line up.
        /// </summary>
        private void AddLabOrdersNode(UltraTreeNode parentNode)
        {
            UltraTreeNode labOrdersNode = parentNode.Nodes.Add();
            labOrdersNode.Text = "Lab Orders";

            for (int ii = 0; ii < this.modifiedIRem.LabOrders.Count; ++ii)
            {
                AddLabOrderNode(labOrdersNode, this.originalIRem.LabOrders[ii], this.modifiedIRem.LabOrders[ii]);
            }
        }

        /// <summary>
        /// Starts from the usual change and completeness color. Then a candidate order in a queue
        /// marked for auto-generation is turned green if it would otherwise be red or black. For
        /// example, an unchanged incomplete candidate in that state starts red, meets both
        /// conditions and ends green. Orange and green are left as they are.
        /// </summary>
        private void AddLabOrderNode(UltraTreeNode parentNode, LabOrder originalLabOrder, LabOrder modifiedLabOrder)
        {
            bool unchanged = originalLabOrder.IsEquivalent(modifiedLabOrder);

            Color labOrderNodeColor = GetCompositeNodeColor(unchanged, modifiedLabOrder.IsComplete);

            // check additional error conditions for marked for auto-gen
            bool errorColorConditions = (labOrderNodeColor == ErrorColor || labOrderNodeColor == DefaultColor);
            bool fixedColorConditions = (originalLabOrder.IsCandidateForAutoGeneration && MessageStateHelper.GetStateFromString(this.queueState) == QueueEntryState.State.MarkedForAutoGeneration);

            if(errorColorConditions && fixedColorConditions)
            {
                labOrderNodeColor = FixedColor;
            }


            UltraTreeNode labOrderNode = parentNode.Nodes.Add();
            labOrderNode.Text = modifiedLabOrder.GetCaptionString();
            labOrderNode.Tag = modifiedLabOrder;
            labOrderNode.Override.NodeAppearance.ForeColor = labOrderNodeColor;

            // An auto-generation row is added for candidates and for incomplete modified orders. A
            // complete non-candidate gets none.
            if (originalLabOrder.IsCandidateForAutoGeneration || !modifiedLabOrder.IsComplete)
            {
                AddAutoGenerationNode(labOrderNode, originalLabOrder, modifiedLabOrder, labOrderNodeColor);
            }

            this.AddLabPlacerNumberNode(labOrderNode, labOrderNodeColor, unchanged, originalLabOrder, modifiedLabOrder);

            this.AddLabStatusNode(labOrderNode, labOrderNodeColor, modifiedLabOrder);

            // The ordering provider reuses the general provider builder with the order's own
            // original and modified providers, so it gets the same coloring and provider menu.
            this.AddProviderNode(labOrderNode, "Ordering Provider", originalLabOrder.Provider, modifiedLabOrder.Provider);

            // Panels receive the order's final color, including the green override, for their
            // caption and description rows.
            this.AddLabPanelsNode(labOrderNode, labOrderNodeColor, originalLabOrder, modifiedLabOrder);
        }

        /// <summary>
        /// A candidate reads a green "Marked" label when the queue state is
        /// MarkedForAutoGeneration, and a red "Valid Candidate" label otherwise. A non-candidate
        /// incomplete order reads "Will Auto-Generate" in the order's color. The candidate test
        /// comes from the original order and the completeness test from the modified one.
        /// </summary>
        private void AddAutoGenerationNode(UltraTreeNode parentNode, LabOrder originalLabOrder, LabOrder modifiedLabOrder, Color nodeColor)
        {
            UltraTreeNode autogenNode = parentNode.Nodes.Add();
            autogenNode.Tag = modifiedLabOrder;

            if (originalLabOrder.IsCandidateForAutoGeneration)
            {
                if (MessageStateHelper.GetStateFromString(this.queueState) == QueueEntryState.State.MarkedForAutoGeneration)
                {
                    autogenNode.Text = "[Marked For Auto-Generation]";
                    autogenNode.Override.NodeAppearance.ForeColor = FixedColor;
                }
                else
                {
                    autogenNode.Text = "[Valid Candidate For Auto-Generation]";
                    autogenNode.Override.NodeAppearance.ForeColor = ErrorColor;
                }
            }
            else if (!modifiedLabOrder.IsComplete)
            {
                autogenNode.Text = "[Will Auto-Generate]";
                autogenNode.Override.NodeAppearance.ForeColor = nodeColor;
            }
        }

        /// <summary>
        /// Placer number row: original --&gt; modified when the order changed, with "(blank)"
        /// applied only to the original side.
        /// </summary>
        private void AddLabPlacerNumberNode(UltraTreeNode parentNode, Color nodeColor, bool unchanged, LabOrder originalLabOrder, LabOrder modifiedLabOrder)
        {
            UltraTreeNode labOrderPlacerNumberNode = parentNode.Nodes.Add();
            labOrderPlacerNumberNode.Text = "Placer Order Number : " + GetProperNodeText(originalLabOrder.PlacerOrderNumber);

            if (!unchanged)
            {
                labOrderPlacerNumberNode.Text += GetTextAsIndicatingModified(modifiedLabOrder.PlacerOrderNumber);
            }

            labOrderPlacerNumberNode.Tag = modifiedLabOrder;
            labOrderPlacerNumberNode.Override.NodeAppearance.ForeColor = nodeColor;
        }

        /// <summary>
        /// Combines every panel's PanelLevelStatus with the order's own Status through
        /// LabResultsProcessor.GetFinalOrderStatus. The shown value can therefore differ from the
        /// order's raw Status.
        /// </summary>
        private void AddLabStatusNode(UltraTreeNode parentNode, Color nodeColor, LabOrder modifiedLabOrder)
        {
            UltraTreeNode labOrderStatusNode = parentNode.Nodes.Add();
            var panelStatusList = this.GetPanelStatusListForLabOrder(modifiedLabOrder);
            var finalStatus = LabResultsProcessor.GetFinalOrderStatus(panelStatusList, modifiedLabOrder.Status);

            labOrderStatusNode.Text = "Current Status : " + finalStatus;
            labOrderStatusNode.Tag = modifiedLabOrder;
            labOrderStatusNode.Override.NodeAppearance.ForeColor = nodeColor;
        }

        /// <summary>
        /// Collects panel statuses in panel order; an order with no panels gives an empty list.
        /// </summary>
        private List<string> GetPanelStatusListForLabOrder(LabOrder modifiedLabOrder)
        {
            var panelStatusList = new List<string>();
            foreach (var panel in modifiedLabOrder.LabPanels)
            {
                panelStatusList.Add(panel.PanelLevelStatus);
            }
            return panelStatusList;
        }

        /// <summary>
        /// The header carries the LabOrder, so right-clicking it gives the lab order menu. Panels
        /// are paired by position over the modified count, so the original order needs at least as
        /// many panels.
        /// </summary>
        private void AddLabPanelsNode(UltraTreeNode parentNode, Color nodeColor, LabOrder origLabOrder, LabOrder modifiedLabOrder)
        {
            UltraTreeNode labPanelNode = parentNode.Nodes.Add();
            labPanelNode.Text = "Lab Panels";
            labPanelNode.Tag = modifiedLabOrder;
            labPanelNode.Override.NodeAppearance.ForeColor = nodeColor;

            IList<LabPanel> originalLabPanels = origLabOrder.LabPanels;
            IList<LabPanel> modifiedLabPanels = modifiedLabOrder.LabPanels;

            int numberOfLabPanels = modifiedLabPanels.Count;

            for (int panelIndex = 0; panelIndex < numberOfLabPanels; panelIndex++)
            {
                this.AddLabTestNode(labPanelNode, nodeColor, originalLabPanels[panelIndex], modifiedLabPanels[panelIndex]);
            }
        }

        /// <summary>
        /// The panel caption and description rows follow the order color. The test identifier row
        /// gets its own color from whether the panel changed and whether its test id is valid. For
        /// example, an unchanged panel with an invalid id reads "(not valid)" in red. A change to a
        /// valid id reads "(not valid) --&gt; (valid)" in green.
        /// </summary>
        private void AddLabTestNode(UltraTreeNode parentNode, Color parentNodeColor, LabPanel origLabPanel, LabPanel modifiedLabPanel)
        {
            UltraTreeNode labPanelNode = parentNode.Nodes.Add();
            labPanelNode.Override.NodeAppearance.ForeColor = parentNodeColor;
            labPanelNode.Text = modifiedLabPanel.GetCaptionString();

            labPanelNode.Tag = modifiedLabPanel;

            UltraTreeNode descriptionNode = labPanelNode.Nodes.Add();
            descriptionNode.Override.NodeAppearance.ForeColor = parentNodeColor;
            descriptionNode.Text = ("Description : " + modifiedLabPanel.Description);
            descriptionNode.Tag = modifiedLabPanel;

            bool isUnchanged = origLabPanel.IsEquivalent(modifiedLabPanel);
            bool isNgTestIdValid = modifiedLabPanel.IsGalraNoTestIdValid();
            Color ngTestIdNodeColor = GetCompositeNodeColor(isUnchanged, isNgTestIdValid);

            UltraTreeNode ngTestIdNode = labPanelNode.Nodes.Add();
            ngTestIdNode.Override.NodeAppearance.ForeColor = ngTestIdNodeColor;
            ngTestIdNode.Tag = modifiedLabPanel;

            if (isUnchanged)
            {
                ngTestIdNode.Text = string.Format("Test Identifier : {0}", GetNgTestIdCaption(modifiedLabPanel));
            }
            else
            {
                ngTestIdNode.Text = string.Format("Test Identifier : {0}{1}", GetNgTestIdCaption(origLabPanel), GetTextAsIndicatingModified(GetNgTestIdCaption(modifiedLabPanel)));
            }
        }

        /// <summary>
        /// An empty id that also passes the validity check reads "[Auto-Generate]". Any id that
        /// fails the check reads "(not valid)", whether empty or not. Everything else reads
        /// "(valid)".
        /// </summary>
        private string GetNgTestIdCaption(LabPanel panel)
        {
            string text;
            if (panel.IsGalraNoTestIdEmpty() && panel.IsGalraNoTestIdValid())
            {
                text = "[Auto-Generate]";
            }
            else if (!panel.IsGalraNoTestIdValid())
            {
                text = "(not valid)";
            }
            else
            {
                text = "(valid)";
            }
            return text;
        }


        /// <summary>
        /// Orange is possible only for unchanged complete items in referral-recipient messages.
        /// Changed items come out only green or red, and incompleteness always gives red.
        /// </summary>
        private Color GetCompositeNodeColor(bool unchanged, bool complete)
        {
            if (unchanged)
            {
                if (complete && IsReferralRecipientType())
                {
                    return this.WarningColor;
                }
                else if (complete)
                {
                    return this.DefaultColor;
                }
                else
                {
                    return this.ErrorColor;
                }
            }
            else
            {
                if (complete)
                {
                    return this.FixedColor;
                }
                else
                {
                    return this.ErrorColor;
                }
            }
        }

        /// <summary>
        /// Appended after the original text so one line shows both the old value and the
        /// replacement.
        /// </summary>
        private string GetTextAsIndicatingModified(string text)
        {
            return " --> " + text;
        }

        /// <summary>
        /// Only the exact empty string becomes "(blank)". A null passes through, and string
        /// concatenation then shows nothing after the label.
        /// </summary>
        private string GetProperNodeText(string nodeText)
        {
            return nodeText == "" ? "(blank)" : nodeText;
        }

        /// <summary>
        /// True for HIE document messages whose Comments contain the fixed phrase. string.Contains
        /// is ordinal and case-sensitive, so text that differs only in case does not match.
        /// </summary>
        private bool IsReferralRecipientType()
        {
            return MessageTypeHelper.IsHieDocumentType(this.messageType) && this.comments.Contains("intended provider could not be determined");
        }

        /// <summary>
        /// Each vital sign gets its own "Data Points" node holding one row per key and value, in
        /// the dictionary's enumeration order. Rows carry their VitalSign, which gives the default
        /// menu.
        /// </summary>
        private void AddVitalSignsNode(UltraTreeNode parentNode)
        {
            UltraTreeNode vitalSignsNode = parentNode.Nodes.Add();
            vitalSignsNode.Text = "Vital Signs";

            foreach (VitalSign vitalSign in this.originalIRem.VitalSigns)
            {
                UltraTreeNode dataPointsNode = vitalSignsNode.Nodes.Add();
                dataPointsNode.Text = "Data Points";

                this.AddVitalSignNode(dataPointsNode, vitalSign);
            }
        }

        private void AddVitalSignNode(UltraTreeNode parentNode, VitalSign vitalSign)
        {
            foreach (KeyValuePair<String, String> dataPoint in vitalSign.VitalSignsDataPoints)
            {

                UltraTreeNode vitalSignsDataPoints = parentNode.Nodes.Add();
                vitalSignsDataPoints.Text = String.Format("{0}:   {1}", dataPoint.Key, dataPoint.Value);
                vitalSignsDataPoints.Tag = vitalSign;
            }
        }

        /// <summary>
        /// Builds three levels under one header: a node per dictionary key, a "Data Points" node
        /// per row in that key's list, and a "key:  value" line per field.
        /// </summary>
        private void AddEquipmentTemplateDatasNode(UltraTreeNode parentNode)
        {
            UltraTreeNode equipmentTemplateDatasNode = parentNode.Nodes.Add();
            equipmentTemplateDatasNode.Text = "Equipment Template Datas";

            // Traverse each dictionary containing EquipmentTemplateData objects
            foreach(KeyValuePair<string, List<EquipmentTemplateData>> templateDataDictionary in this.originalIRem.EquipmentTemplateDataDictionary)
            {
                this.AddEquipmentTemplateTablesNode(equipmentTemplateDatasNode, templateDataDictionary);
            }
        }

        private void AddEquipmentTemplateTablesNode(UltraTreeNode equipmentTemplateDatasNode, KeyValuePair<string, List<EquipmentTemplateData>> templateDataDictionary)
        {
            UltraTreeNode tablesNode = equipmentTemplateDatasNode.Nodes.Add();
            tablesNode.Text = templateDataDictionary.Key;

            // Traverse the List<EquipmentTemplateData> in each dictionary.
            List<EquipmentTemplateData> equipmentTemplateDatasList = templateDataDictionary.Value;

            foreach(EquipmentTemplateData equipmentTemplateDataRow in equipmentTemplateDatasList)
            {
                this.AddEquipmentTemplateRowsNode(tablesNode, equipmentTemplateDataRow);
            }
        }

        private void AddEquipmentTemplateRowsNode(UltraTreeNode tablesNode, EquipmentTemplateData templateDataRow)
        {
            UltraTreeNode rowsNode = tablesNode.Nodes.Add();
            rowsNode.Text = "Data Points";

            foreach(KeyValuePair<string, string> fieldData in templateDataRow.EquipmentTemplateDataPoints)
            {
                this.AddEquipmentTemplateFieldsNode(rowsNode, fieldData);
            }
        }

        private void AddEquipmentTemplateFieldsNode(UltraTreeNode rowsNode, KeyValuePair<string, string> fieldData)
        {
            UltraTreeNode fieldsNode = rowsNode.Nodes.Add();
            fieldsNode.Text = string.Format("{0}:  {1}", fieldData.Key, fieldData.Value);
            // The boxed KeyValuePair tag matches no menu type, so these rows get the default menu.
            fieldsNode.Tag = fieldData;
        }
        #endregion

        /// <summary>
        /// Replaces the state reference without rebuilding the tree; the next right click reads the
        /// new flags.
        /// </summary>
        public void SetMenuState(HoldingTankMenuState state)
        {
            this.menuState = state;
        }

        /// <summary>
        /// Disposes the designer container, which holds the context menu strip because the strip
        /// was created with it. base.Dispose then handles child controls such as the tree.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout and event wiring. The AddRange order fixes the item indexes used
        /// throughout the context menu code, so inserting or reordering items shifts every
        /// hard-coded index. It also connects the tree's MouseUp to the handler that shapes the
        /// menu.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(QueueMessageDetailTree));
            this.detailTree = new Infragistics.Win.UltraWinTree.UltraTree();
            this.contextMenuStrip = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.matchCategoryToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.matchDemographicToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.matchLocationToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.matchProviderToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.matchAllergyToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.matchMedicationToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.matchLabOrderToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.viewDocumentToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.markToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.matchExternalSystemToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.matchLabTestToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.detailTree)).BeginInit();
            this.contextMenuStrip.SuspendLayout();
            this.SuspendLayout();
            // 
            // detailTree
            // 
            this.detailTree.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.detailTree.ContextMenuStrip = this.contextMenuStrip;
            this.detailTree.ImageTransparentColor = System.Drawing.Color.Transparent;
            this.detailTree.Location = new System.Drawing.Point(3, 3);
            this.detailTree.Name = "detailTree";
            this.detailTree.NodeConnectorColor = System.Drawing.SystemColors.ControlDark;
            this.detailTree.NodeConnectorStyle = Infragistics.Win.UltraWinTree.NodeConnectorStyle.Solid;
            this.detailTree.ScrollBounds = Infragistics.Win.UltraWinTree.ScrollBounds.Default;
            this.detailTree.Size = new System.Drawing.Size(339, 262);
            this.detailTree.TabIndex = 0;
            this.detailTree.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.Classic;
            this.detailTree.MouseUp += new System.Windows.Forms.MouseEventHandler(this.detailTree_MouseUp);
            // 
            // contextMenuStrip
            // 
            this.contextMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.matchCategoryToolStripMenuItem,
            this.matchDemographicToolStripMenuItem,
            this.matchLocationToolStripMenuItem,
            this.matchProviderToolStripMenuItem,
            this.matchAllergyToolStripMenuItem,
            this.matchMedicationToolStripMenuItem,
            this.matchLabOrderToolStripMenuItem,
            this.viewDocumentToolStripMenuItem,
            this.markToolStripMenuItem,
            this.matchExternalSystemToolStripMenuItem,
            this.matchLabTestToolStripMenuItem});
            this.contextMenuStrip.Name = "contextMenuStrip";
            this.contextMenuStrip.Size = new System.Drawing.Size(246, 268);
            // 
            // matchCategoryToolStripMenuItem
            // 
            this.matchCategoryToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("matchCategoryToolStripMenuItem.Image")));
            this.matchCategoryToolStripMenuItem.Name = "matchCategoryToolStripMenuItem";
            this.matchCategoryToolStripMenuItem.Size = new System.Drawing.Size(245, 22);
            this.matchCategoryToolStripMenuItem.Text = "Match Categories";
            this.matchCategoryToolStripMenuItem.Click += new System.EventHandler(this.matchCategoryToolStripMenuItem_Click);
            // 
            // matchDemographicToolStripMenuItem
            // 
            this.matchDemographicToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("matchDemographicToolStripMenuItem.Image")));
            this.matchDemographicToolStripMenuItem.Name = "matchDemographicToolStripMenuItem";
            this.matchDemographicToolStripMenuItem.Size = new System.Drawing.Size(245, 22);
            this.matchDemographicToolStripMenuItem.Text = "Match Demographic";
            this.matchDemographicToolStripMenuItem.Click += new System.EventHandler(this.matchDemographicToolStripMenuItem_Click);
            // 
            // matchLocationToolStripMenuItem
            // 
            this.matchLocationToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("matchLocationToolStripMenuItem.Image")));
            this.matchLocationToolStripMenuItem.Name = "matchLocationToolStripMenuItem";
            this.matchLocationToolStripMenuItem.Size = new System.Drawing.Size(245, 22);
            this.matchLocationToolStripMenuItem.Text = "Match Location";
            this.matchLocationToolStripMenuItem.Click += new System.EventHandler(this.matchLocationToolStripMenuItem_Click);
            // 
            // matchProviderToolStripMenuItem
            // 
            this.matchProviderToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("matchProviderToolStripMenuItem.Image")));
            this.matchProviderToolStripMenuItem.Name = "matchProviderToolStripMenuItem";
            this.matchProviderToolStripMenuItem.Size = new System.Drawing.Size(245, 22);
            this.matchProviderToolStripMenuItem.Text = "Match Provider";
            this.matchProviderToolStripMenuItem.Click += new System.EventHandler(this.matchProviderToolStripMenuItem_Click);
            // 
            // matchAllergyToolStripMenuItem
            // 
            this.matchAllergyToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("matchAllergyToolStripMenuItem.Image")));
            this.matchAllergyToolStripMenuItem.Name = "matchAllergyToolStripMenuItem";
            this.matchAllergyToolStripMenuItem.Size = new System.Drawing.Size(245, 22);
            this.matchAllergyToolStripMenuItem.Text = "Match Allergy";
            this.matchAllergyToolStripMenuItem.Click += new System.EventHandler(this.matchAllergyToolStripMenuItem_Click);
            // 
            // matchMedicationToolStripMenuItem
            // 
            this.matchMedicationToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("matchMedicationToolStripMenuItem.Image")));
            this.matchMedicationToolStripMenuItem.Name = "matchMedicationToolStripMenuItem";
            this.matchMedicationToolStripMenuItem.Size = new System.Drawing.Size(245, 22);
            this.matchMedicationToolStripMenuItem.Text = "Match Medication";
            this.matchMedicationToolStripMenuItem.Click += new System.EventHandler(this.matchMedicationToolStripMenuItem_Click);
            // 
            // matchLabOrderToolStripMenuItem
            // 
            this.matchLabOrderToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("matchLabOrderToolStripMenuItem.Image")));
            this.matchLabOrderToolStripMenuItem.Name = "matchLabOrderToolStripMenuItem";
            this.matchLabOrderToolStripMenuItem.Size = new System.Drawing.Size(245, 22);
            this.matchLabOrderToolStripMenuItem.Text = "Match Lab Order";
            this.matchLabOrderToolStripMenuItem.Click += new System.EventHandler(this.matchLabOrderToolStripMenuItem_Click);
            // 
            // viewDocumentToolStripMenuItem
            // 
            this.viewDocumentToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("viewDocumentToolStripMenuItem.Image")));
            this.viewDocumentToolStripMenuItem.Name = "viewDocumentToolStripMenuItem";
            this.viewDocumentToolStripMenuItem.Size = new System.Drawing.Size(245, 22);
            this.viewDocumentToolStripMenuItem.Text = "View Document";
            this.viewDocumentToolStripMenuItem.Click += new System.EventHandler(this.viewDocumentToolStripMenuItem_Click);
            // 
            // markToolStripMenuItem
            // 
            this.markToolStripMenuItem.Name = "markToolStripMenuItem";
            this.markToolStripMenuItem.Size = new System.Drawing.Size(245, 22);
            this.markToolStripMenuItem.Text = "Mark AutoGeneration Candidate";
            this.markToolStripMenuItem.Click += new System.EventHandler(this.markToolStripMenuItem_Click);
            // 
            // matchExternalSystemToolStripMenuItem
            // 
            this.matchExternalSystemToolStripMenuItem.Name = "matchExternalSystemToolStripMenuItem";
            this.matchExternalSystemToolStripMenuItem.Size = new System.Drawing.Size(245, 22);
            this.matchExternalSystemToolStripMenuItem.Text = "Match External System";
            this.matchExternalSystemToolStripMenuItem.Click += new System.EventHandler(this.matchExternalSystemToolStripMenuItem_Click);
            // 
            // matchLabTestToolStripMenuItem
            // 
            this.matchLabTestToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("matchLabTestToolStripMenuItem.Image")));
            this.matchLabTestToolStripMenuItem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.matchLabTestToolStripMenuItem.Name = "matchLabTestToolStripMenuItem";
            this.matchLabTestToolStripMenuItem.Size = new System.Drawing.Size(245, 22);
            this.matchLabTestToolStripMenuItem.Text = "Match Lab Test  Identifier";
            this.matchLabTestToolStripMenuItem.Click += new System.EventHandler(this.matchLabTestToolStripMenuItem_Click);
            // 
            // QueueMessageDetailTree
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.detailTree);
            this.Name = "QueueMessageDetailTree";
            this.Size = new System.Drawing.Size(345, 268);
            ((System.ComponentModel.ISupportInitialize)(this.detailTree)).EndInit();
            this.contextMenuStrip.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #region Designer Variables

        private IContainer components;
        /// <summary>
        /// The tree every builder writes into. Its ContextMenuStrip is the strip below, which the
        /// index-based menu code reads through the tree.
        /// </summary>
        private UltraTree detailTree;
        /// <summary>
        /// Holds the eleven items in the index order listed above
        /// HideAndDisableAllContextMenuItems.
        /// </summary>
        private ContextMenuStrip contextMenuStrip;
        private ToolStripMenuItem matchCategoryToolStripMenuItem;
        private ToolStripMenuItem matchDemographicToolStripMenuItem;
        private ToolStripMenuItem matchLocationToolStripMenuItem;
        private ToolStripMenuItem matchProviderToolStripMenuItem;
        private ToolStripMenuItem matchAllergyToolStripMenuItem;
        private ToolStripMenuItem matchMedicationToolStripMenuItem;
        private ToolStripMenuItem matchLabOrderToolStripMenuItem;
        private ToolStripMenuItem viewDocumentToolStripMenuItem;
        private ToolStripMenuItem markToolStripMenuItem;
        private ToolStripMenuItem matchExternalSystemToolStripMenuItem;
        private ToolStripMenuItem matchLabTestToolStripMenuItem;
        #endregion
    }
}
