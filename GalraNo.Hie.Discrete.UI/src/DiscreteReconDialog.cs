/*
 * A Windows Forms dialog that serves as the view for a discrete-import presenter. It lists a
 * patient's clinical documents in trees, renders the selected document in a web browser, hosts the
 * reconciliation control used for import, and binds a reconciliation history grid. The constructor
 * validates the ids and builds the presenter from StructureMap. The Load handler checks document
 * access, docks the document list, asks the presenter to fill the trees and present the working
 * document, and then picks tabs from the DiscreteMode. The presenter calls back through the public
 * view members, many of which marshal to the UI thread with BeginInvoke. The raw XML and
 * stylesheet stored by SetContent and SetStylesheet drive the section filter, which strips
 * deselected sections and runs the stylesheet again.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Infragistics.Shared;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinTree;
using Infragistics.Win.UltraWinDock;
using Infragistics.Win.UltraWinExplorerBar;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Alerts.Providers;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.UI.Properties;
using GalraNo.Hie.Discrete.Views;
using GalraNo.Hie.Discrete.Presenters.Interfaces;
using GalraNo.Hie.Discrete.Presenters;
using StructureMap;
using GalraNo.Hie.Discrete.BusinessLogic.Interfaces;
using GalraNo.Hie.Discrete.BusinessLogic;
using GalraNo.Hie.Discrete.BusinessLogic.Workflow;
using GalraNo.Hie.Discrete.Dao.Interfaces;
using GalraNo.Hie.Discrete.UI.Controls;
using StringExtensions = GalraNo.Core.Extensions.StringExtensions;
using GalraNo.Core.Security;
using System.Xml;

namespace GalraNo.Hie.Discrete.UI
{
    /// <summary>
    /// The constructor passes this instance to the presenter, and the presenter drives the dialog
    /// back through the IDiscreteView members.
    /// </summary>
    public class DiscreteReconDialog : Form, IDiscreteView, IEnvironmentDescriptor
    {
        /// <summary>
        /// XPath to every section title of a structured-body document. It both lists the filterable
        /// sections and finds the sections to strip, so section names are the title text.
        /// </summary>
        private const string ComponentTitleNodePath = "/ClinicalDocument/component/structuredBody/component/section/title";

        private readonly string contextDocumentId;
        private readonly DiscreteMode discreteMode;
        private readonly string enterprizeId;
        private readonly string locationId;
        private readonly Guid ngPersonId;
        private readonly string[] otherDocuments;
        private readonly byte[] renderForQuickViewDocument;
        private readonly string practiceId;
        private readonly IDiscreteImportPresenter presenter;
        private readonly string providerId;
        private readonly string userId;
        /// <summary>
        /// Ids of deprecated documents, pushed by AddNode and SetNodeForOtherPractice as tree nodes
        /// are built. The Load handler tests the working document against this stack to decide the
        /// deprecated flag it passes to the presenter.
        /// </summary>
        private readonly Stack<Guid> deprecatedDocs;
        private readonly bool bcchItReadOnlyMode;

        /// <summary>
        /// True between StartUIUpdate and EndUIUpdate. While it is set, the browser navigation
        /// handlers leave the cursor alone, so the wait cursor from StartUIUpdateInternal stays.
        /// </summary>
        private bool uiUpdating;

        private readonly bool isEnterpriseChartOn;
        private readonly bool showMedHistory;
        /// <summary>
        /// Null means no filter has been chosen yet; the SelectedSections getter then adopts
        /// AllSections. SetFilterOptions resets it to null.
        /// </summary>
        private List<string> selectedSections;
        private string stylesheetText;
        private string originalContentText;
        /// <summary>
        /// Section titles of originalContentText, cached on first read of AllSections and reset to
        /// null by SetFilterOptions so that new content is parsed again.
        /// </summary>
        private List<string> allSections;
        /// <summary>
        /// The Load handler sets this to false around a programmatic node selection, so
        /// treeView_AfterSelect does not load the document that Load presents right afterwards.
        /// </summary>
        private bool allowLoadOfWorkingDocument = true;

        private readonly ClinicalInfoReconType_Enum reconType;

        /// <summary>
        /// Trees created per document group by AddDocumentsToProcess(ILookup). treeView_AfterSelect
        /// uses this list to clear the selection in every tree except the one that raised the
        /// event.
        /// </summary>
        private readonly List<UltraTree> lstTreeControls;

		/// <summary>
		/// Used by viewXMLToolStripMenuItem_Click to find the child window of class Edit inside the
		/// Notepad window it starts.
		/// </summary>
		[DllImport("user32.dll")]
		public static extern IntPtr FindWindowEx(IntPtr hwndParent, IntPtr hwndChildAfter, string lpszClass, string lpszWindow);

		/// <summary>
		/// Used to pass the working document XML, as a string argument, to that Edit window.
		/// </summary>
		[DllImport("User32.dll")]
		public static extern int SendMessage(IntPtr hWnd, int uMsg, int wParam, string lParam);

        public string ExternalSystemId { get; set; }

        public DiscreteReconDialog(DiscreteMode discreteMode, 
            ClinicalInfoReconType_Enum reconcileType, 
            Guid ngPersonId,
            string practiceId, string enterprizeId, string locationId,
            string providerId, string userId, string contextDocumentId = null, 
            string[] otherDocuments = null, byte[] renderForQuickViewDocument = null, bool enterpriseChartFlag = false, bool showSurescriptsMedHx = true,
            bool cchItReadOnlyMode = false)
        {
            // The argument checks run before InitializeComponent, so no controls are built for a
            // bad call. Example: Quickview with renderForQuickViewDocument null raises
            // ArgumentException naming that parameter.
            if (practiceId == null) throw new ArgumentNullException("practiceId");
            if (enterprizeId == null) throw new ArgumentNullException("enterprizeId");
            if (locationId == null) throw new ArgumentNullException("locationId");
            if (providerId == null) throw new ArgumentNullException("providerId");
            if (userId == null) throw new ArgumentNullException("userId");
            if (discreteMode == DiscreteMode.Quickview && renderForQuickViewDocument == null) throw new ArgumentException(Resources.Error_No_document_selected_for_quick_view_mode, "renderForQuickViewDocument");

            this.reconType = reconcileType;
            

            // The designer sets the title to "Clinical Reconciliation", so the review-mode title
            // below must be assigned after this call to take effect.
            InitializeComponent();

            //AN04062015-901 - Show review mode in dialog window title
            bcchItReadOnlyMode = cchItReadOnlyMode;
            // Review mode only changes the title here. The Load handler passes the same flag to
            // the reconciliation control through SetReviewMode.
            if (bcchItReadOnlyMode) 
                this.Text = "Clinical Reconciliation - \"REVIEW MODE\"";

            // At design time every field keeps its default and no presenter, stack or tree list is
            // created, so the designer can open the form without the container. At run time the
            // Load handler depends on all of these assignments.
            if (LicenseManager.UsageMode != LicenseUsageMode.Designtime)
            {
                this.contextDocumentId = contextDocumentId;
                this.otherDocuments = otherDocuments;
                this.renderForQuickViewDocument = renderForQuickViewDocument;
                this.discreteMode = discreteMode;
                this.ngPersonId = ngPersonId;
                this.practiceId = practiceId;
                this.enterprizeId = enterprizeId;
                this.locationId = locationId;
                this.providerId = providerId;
                this.userId = userId;
                this.isEnterpriseChartOn = enterpriseChartFlag;
                this.showMedHistory = showSurescriptsMedHx;

                // Each business-logic dependency comes from the StructureMap ObjectFactory. The
                // permission object is built with userId and practiceId as named constructor
                // arguments, so its checks apply to this user and practice.
                presenter = new DiscreteImportPresenter(this, ObjectFactory.GetInstance<IDocumentsBl>(),
                    ObjectFactory.GetInstance<IDrugInteractionBl>(), ObjectFactory.GetInstance<IAllergyBl>(),
                    ObjectFactory.GetInstance<IEncounterBl>(), ObjectFactory.GetInstance<IDdiTrackingBl>(),
                    ObjectFactory.GetInstance<IMedicationsBl>(), ObjectFactory.GetInstance<IProblemBl>(),
                    ObjectFactory.With("userId").EqualTo(userId).With("practiceId").EqualTo(practiceId).GetInstance<IPermissionBl>(), ObjectFactory.GetInstance<IProcedureBl>());

                deprecatedDocs = new Stack<Guid>();
                lstTreeControls = new List<UltraTree>();

            }
        }

        /// <summary>
        /// Returns a new empty list on every read; nothing is collected here.
        /// </summary>
        public List<DrugInteractionProblem> AckProblems
        {
            get
            {
                return new List<DrugInteractionProblem>();
            }
        }

        #region IDiscreteView Members

        /// <summary>
        /// External ids of the documents chosen before launch. When this is non-null, Load asks the
        /// presenter to show them; otherwise the Selected Documents group is hidden.
        /// </summary>
        public string[] WorkingDocumentExternalIds
        {
            get
            {
                return otherDocuments;
            }
        }

        public string RequestedDocumentExternalId
        {
            get
            {
                return contextDocumentId;
            }
        }

        /// <summary>
        /// Internal id of the document being previewed. It is set by AddNode when a node matches
        /// contextDocumentId, by Load when it picks a first document, and by treeView_AfterSelect.
        /// HandleExclusiveViewMode resets it to Guid.Empty for snapshot or on-demand documents.
        /// </summary>
        public Guid WorkingDocumentInternalId { get; set; }

        public string PersonId
        {
            get
            {
                return ngPersonId.ToString();
            }
        }

        public bool EnterpriseChart
        {
            get
            {
                return this.isEnterpriseChartOn;
            }
        }

      
        #endregion

        #region IDiscreteView properties

        public string ViewContent
        {
            set
            {
                // If the user has deselected sections, the incoming value is discarded and the
                // view is rebuilt from originalContentText with those sections removed, so an
                // active filter survives a refresh from the presenter. This check runs on the
                // calling thread; only the browser update is marshalled.
                List<string> deselectedSections = GetDeselectedSections();
                if(deselectedSections.Count > 0)
                {
                    value = GetContentAfterRemovingDeselectedNodes();
                }
                if (InvokeRequired)
                {
                    SetContentForViewHandler handler = SetContentForView;
                    BeginInvoke(handler, value);
                    return;
                }

                SetContentForView(value);
            }
        }

        #region C4W-8245 SectionFiltering

        /// <summary>
        /// Both calls are queued in this order, so on the UI thread SetFilterOptions resets the
        /// section caches before ClearFilter renders the document with every section.
        /// </summary>
        public void ResetSectionFiltering()
        {
            if (InvokeRequired)
            {
                SetFilterOptionsHandler setFilterOptionsHandler = SetFilterOptions;
                ClearFilterHandler clearFilterHandler = ClearFilter;
                BeginInvoke(setFilterOptionsHandler);
                BeginInvoke(clearFilterHandler);
                return;
            }

            SetFilterOptions();
            ClearFilter();
        }

        private void SetupFilterInfoOptions()
        {
            // Clear is offered only when some sections are filtered out. Example: 5 titles with 3
            // selected gives 3 != 5, which enables Clear and shows the red notice; 5 of 5 sets the
            // notice to an empty string.
            bool shouldClearBeEnabled = SelectedSections.Count != AllSections.Count;
            SetClearButtonEnabledThreaded(shouldClearBeEnabled);
            SetFilterInfoTextThreaded(shouldClearBeEnabled ? @"You are viewing a filtered view of the document." : "");
        }

        private void SetFilterInfoTextThreaded(string text)
        {
            // The check uses the label, but the marshalling goes through the form's BeginInvoke,
            // which re-enters this method on the UI thread.
            if(lblFilterInfo.InvokeRequired)
            {
                setFilterInfoTextDelegate setFilterInfoTextDelegate = SetFilterInfoTextThreaded;
                BeginInvoke(setFilterInfoTextDelegate, new object[]{text});
                return;
            }
            lblFilterInfo.Text = text;
        }

        #endregion

        public string PracticeId
        {
            get
            {
                return this.practiceId;
            }
        }

        public string EnterpriseId
        {
            get
            {
                return this.enterprizeId;
            }
        }

        public string LocationId
        {
            get
            {
                return this.locationId;
            }
        }

        public string ProviderId
        {
            get
            {
                return this.providerId;
            }
        }

        public string UserId
        {
            get
            {
                return this.userId;
            }
        }

        /// <summary>
        /// Copied from the selected document in treeView_AfterSelect. HandleExclusiveViewMode reads
        /// it to decide whether the working document id can be kept.
        /// </summary>
        bool IsASnapshotDocument { get; set; }
        
        bool IsAnOnDemandDocument { get; set; }

        /// <summary>
        /// The stylesheet is only stored here. GetContentAfterRemovingDeselectedNodes and
        /// ReloadSections apply it to the filtered XML.
        /// </summary>
        public void SetStylesheet(string stylesheetTxt)
        {
            stylesheetText = stylesheetTxt;
        }

        /// <summary>
        /// Raw document XML, used as the source for every filter pass and for the section list. Set
        /// it before SetFilterOptions, which reads it through CheckIfCCDDocument and AllSections.
        /// </summary>
        public void SetContent(string contentText)
        {
            originalContentText = contentText;
        }

        #endregion

        #region Graphical User Interface related properities/methods

        public void DeactivateImportTabs()
        {
            if (InvokeRequired)
            {
                DeactivateImportTabsInternalHandler handler = DeactivateImportTabsInternal;
                BeginInvoke(handler);

                return;
            }

            DeactivateImportTabsInternal();
        }

        private void DeactivateImportTabsInternal()
        {
            // Tab indexes follow the designer order: 0 is View, 1 is Import and 2 is
            // Reconciliation History. The user is moved to View and cannot switch tabs or press OK
            // or Cancel until EnableTabs runs.
            ultraTabControlView.Tabs[0].Enabled = true;
            ultraTabControlView.SelectedTab = ultraTabControlView.Tabs[0];

            ultraTabControlView.Tabs[1].Enabled = false;
            ultraTabControlView.Tabs[2].Enabled = false;

            btnCancel.Enabled = false;
            btnOK.Enabled = false;
        }

        public void EnableTabs()
        {
            if (InvokeRequired)
            {
                EnableTabsInternalHandler handler = EnableTabsInternal;
                BeginInvoke(handler);

                return;
            }

            EnableTabsInternal();
        }

        private void EnableTabsInternal()
        {
            ultraTabControlView.Tabs[0].Enabled = true;
            ultraTabControlView.Tabs[1].Enabled = true;
            ultraTabControlView.Tabs[2].Enabled = true;

            btnCancel.Enabled = true;
            btnOK.Enabled = true;
        }

        public void Initialize()
        {
            if (InvokeRequired)
            {
                // InitializeInternal has the same parameterless void signature, so the
                // EnableTabsInternalHandler delegate type is reused to marshal it.
                EnableTabsInternalHandler handler = InitializeInternal;
                BeginInvoke(handler);

                return;
            }

            InitializeInternal();
        }

        private void InitializeInternal()
        {
            // The reconciliation control receives the mode and the presenter so it can call back
            // into the presenter.
            medReconControl.Initialize(discreteMode, presenter);
        }

        /// <summary>
        /// Enables the 'import' tab and enables display of relevant information
        ///	on the 'import' tab that has been passed in as a collection of
        /// Importables
        /// </summary>
        /// <param name="importableEntities">
        /// Collection of Importables to be displayed on the 'import' tab
        /// </param>
        public void ShowImportables(List<ImportableEntity> importableEntities)
        {
            // Arguments go to BeginInvoke as an object array that matches
            // ShowImportablesInternalHandler's single parameter.
            if (InvokeRequired)
            {
                ShowImportablesInternalHandler handler = ShowImportablesInternal;
                object[] args = { importableEntities };
                BeginInvoke(handler, args);

                return;
            }

            ShowImportablesInternal(importableEntities);
        }

        private string AddFDBReference(string alertBody)
        {
            // Appends the reference line after the last alert, separated by a line break.
            alertBody += "\r\nReference: First Databank - FDB MedKnowledge";
            return alertBody;
        }

        public void ShowInteractions(List<DrugInteractionProblem> interactionsToshow)
        {
            // The indexed Select numbers alerts from 1 because the zero-based index is incremented
            // before formatting. Example: two problems give "\r\n1. desc\r\ndetail\r\n" and
            // "\r\n2. ...", joined by another "\r\n".
            var alertStrings = interactionsToshow.Select((ip, i) => string.Format("\r\n{0}. {1}\r\n{2}\r\n", ++i, ip.Description, ip.WarningDetail)).ToArray();
            // An empty list returns before anything is acknowledged or shown.
            if (!alertStrings.Any()) return;
            // The problems are acknowledged through the presenter before any message box appears,
            // regardless of the user's later answer.
            presenter.AcknowledgeProblems(interactionsToshow);
            string alerts = string.Join("\r\n", alertStrings);
            alerts = AddFDBReference(alerts);
            {
                IProviderAlertDao daoProviderAlert = ObjectFactory.GetInstance<IProviderAlertDao>();
                // Without a discovery-service URL only a warning box is shown. Otherwise the user
                // may forward the alert text to another provider through ProvidersAlert. This
                // method does not marshal to the UI thread.
                if (StringExtensions.IsNullOrEmpty(daoProviderAlert.GetDiscoveryServiceUrl()))
                {
                    MessageBox.Show(alerts, Resources.Caption_Drug_Interaction, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else
                {
                    {
                        DialogResult confirmResult = MessageBox.Show(string.Format("{0}\r\nDo you want to send an alert with these drug interaction information to another provider?", alerts), Resources.Caption_Drug_Interaction, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                        if (confirmResult == DialogResult.Yes)
                        {
                            new ProvidersAlert(presenter.CreateSate(), alerts).ShowDialog();
                        }
                    }
                }
            }
        }

        public void BindReconciliationHistory(List<Reconciliation> reconciliations)
        {
            if (InvokeRequired)
            {
                // The delegate is built explicitly; the list travels as the single element of the
                // argument array.
                BeginInvoke(new BindReconciliationHistoryInternalHandler(BindReconciliationHistoryInternal), new object[] { reconciliations });

                return;
            }

            BindReconciliationHistoryInternal(reconciliations);
        }

        private void SetContentForView(string value)
        {
            // Navigating to about:blank and writing an empty string resets the browser before the
            // new HTML is assigned, so content from the previous document does not show through.
            viewContentBrowser.Navigate("about:blank");
            if (viewContentBrowser.Document != null)
            {
                viewContentBrowser.Document.Write(String.Empty);
            }
            
            // Set the XSLT processed content to the Web Browser Control
            viewContentBrowser.DocumentText = value;
        }

        private void ShowImportablesInternal(List<ImportableEntity> importableEntities)
        {
            // Quickview only gets the quick-view layout. Multiview shows the entities but returns
            // before permissions are applied. Other modes apply permissions and hide the Import
            // page when the control reports no active tab.
            if (discreteMode == DiscreteMode.Quickview)
            {
                PrepareDialogForQuickView();

                return;
            }

            medReconControl.ShowImportableEntitites(importableEntities, WorkingDocumentInternalId);
            if (discreteMode == DiscreteMode.Multiview) return;
            SetPermissionLevels();

            if (!medReconControl.HasActiveTab)
            {
                ultraTabPageControl2.Enabled = false;
                ultraTabPageControl2.Hide();
            }
        }

        private void BindReconciliationHistoryInternal(IEnumerable<Reconciliation> reconciliations)
        {
            // When binding builds the layout, ultraGridHistory_InitializeLayout renames and hides
            // columns using attributes on Reconciliation and ReconciliationDetail.
            ultraGridHistory.DataSource = reconciliations;
            ultraGridHistory.DataBind();
        }

        #endregion

        public void AddDocumentsToProcess(List<HieDocument> hieDocuments)
        {
            // BeginUpdate and EndUpdate batch the rebuild. AddNode may set
            // WorkingDocumentInternalId while nodes are built, so the lookup by key runs after
            // AddNodes and finds the node whose DocumentId matches.
            ultraTreeSelectedDocuments.Nodes.Clear();
            ultraTreeSelectedDocuments.BeginUpdate();
            AddNodes(ultraTreeSelectedDocuments, hieDocuments);
            var selectedNode = ultraTreeSelectedDocuments.GetNodeByKey(WorkingDocumentInternalId.ToString());
            if (selectedNode != null)
            {
                selectedNode.Selected = true;
                ultraTreeSelectedDocuments.ActiveNode = selectedNode;
                ExpandSelectedNode(selectedNode);
            }
            ultraTreeSelectedDocuments.EndUpdate();
        }

        public void AddDocumentsToProcess(ILookup<string, HieDocument> hieDocuments)
        {
            foreach (var item in hieDocuments)
            {
                // Each lookup key becomes one explorer-bar group with its own tree. The Guid in
                // the group key and in the tree name keeps both unique even when two keys share
                // text.
                var group = new UltraExplorerBarGroup(Guid.NewGuid().ToString());
                group.Text = item.Key;
                ultraExplorerBarDocument.Groups.Add(group);

                var tree = new UltraTree()
                               {
                                   Name = group.Text + Guid.NewGuid().ToString(),
                                   Dock = DockStyle.Fill,
                                   HideSelection = false,
                                   ImageList = imageListDocIcons,
                                   Override =
                                   {
                                       SelectionType = Infragistics.Win.UltraWinTree.SelectType.Single
                                   }
                               };
                tree.BeginUpdate();
                AddNodes(tree, item.ToList());
                // The matching node is looked up by its DocumentId key, as in the other overload,
                // and its owning group is selected as well.
                var selectedNode = tree.GetNodeByKey(WorkingDocumentInternalId.ToString());
                if (selectedNode != null)
                {
                    group.Selected = true;
                    selectedNode.Selected = true;
                    tree.ActiveNode = selectedNode;
                    ExpandSelectedNode(selectedNode);
                }
                tree.EndUpdate();
                // The tree becomes a control of the group's container. The Load handler relies on
                // it being Controls[0] of that container when it picks a first document.
                tree.Parent = group.Container;
                tree.Location = new Point(0, 0);
                tree.AfterSelect += treeView_AfterSelect;
                lstTreeControls.Add(tree);
            }
        }

        private void ExpandSelectedNode(UltraTreeNode selectedNode)
        {
            // Expands the node and then each ancestor up to the root, so the selected node is
            // visible.
            selectedNode.Expanded = true;
            if (selectedNode.Parent != null)
                ExpandSelectedNode(selectedNode.Parent);
        }

        private void AddNodes(UltraTree tree, IEnumerable<HieDocument> hieDocuments)
        {
            // Entry point for a tree. Each document becomes a root node, and its Childrens become
            // nested nodes through the node overload. A null collection adds nothing.
            if (hieDocuments == null)
                return;

            foreach (HieDocument item in hieDocuments)
            {
                var node = AddNode(item);
                AddNodes(node, item.Childrens);
                tree.Nodes.Add(node);
            }
        }

        private void AddNodes(UltraTreeNode root, IEnumerable<HieDocument> hieDocuments)
        {
            if (hieDocuments == null)
                return;

            foreach (HieDocument item in hieDocuments)
            {
                var node = AddNode(item);
                // Recursion only descends when a document has children, so tree depth follows the
                // document hierarchy.
                if (item.Childrens.Count > 0)
                    AddNodes(node, item.Childrens);
                root.Nodes.Add(node);
            }
        }
        
        private UltraTreeNode AddNode(HieDocument item)
        {
            // The key is the DocumentId string, which GetNodeByKey matches against
            // WorkingDocumentInternalId.ToString(). The document is kept in Tag for
            // treeView_AfterSelect and for Load.
            var node = new UltraTreeNode(item.Description) { Tag = item, Key = item.DocumentId.ToString() };

            // If the document's external id matches the launching document, the node is selected
            // and becomes the working document. A null contextDocumentId never matches.
            if (item.ExternalRecId == contextDocumentId && contextDocumentId != null)
            {
                node.Selected = true;
                WorkingDocumentInternalId = item.DocumentId;
            }
                
            // Documents from another practice get the other-practice icon set and skip the rest of
            // this method.
            if (item.PracticeId != practiceId)
            {
                SetNodeForOtherPractice(item, node);
                return node;
            }

            if (item.Deprecated)
            {
                node.Override.NodeAppearance.Image = 4;
                deprecatedDocs.Push(item.DocumentId);
            }
            else
            {
                // Image indexes follow imageListDocIcons. On-demand (5) wins over snapshot (6);
                // after that, a document with parents gets note_add (3) and any other gets note
                // (2). Example: a snapshot that also has parents shows 6. Deprecated documents get
                // note_delete (4) instead.
                node.Override.NodeAppearance.Image =
                    item.IsOnDemand ? 5 : item.IsSnapshot ? 6 : item.Parents.Count > 0 ? 3 : 2;

                node.Override.NodeStyle = NodeStyle.Default;
            }

            return node;
        }

        private void SetNodeForOtherPractice(HieDocument item, UltraTreeNode node)
        {
            if (item.Deprecated)
            {
                node.Override.NodeAppearance.Image = 11;
                deprecatedDocs.Push(item.DocumentId);
            }
            else
            {
                // Same priority as AddNode, using the other-practice images 9, 10, 7 and 8;
                // deprecated documents get 11.
                node.Override.NodeAppearance.Image =
                    item.IsOnDemand ? 9 : item.IsSnapshot ? 10 : item.Parents.Count > 0 ? 7 : 8;

                node.Override.NodeStyle = NodeStyle.Default;
            }
        }

        public void StartUIUpdate()
        {
            if (InvokeRequired)
            {
                StartUIUpdateInternalHandler handler = StartUIUpdateInternal;
                BeginInvoke(handler);

                return;
            }

            StartUIUpdateInternal();
        }

        private void StartUIUpdateInternal()
        {
            // The flag and the wait cursor hold until EndUIUpdate resets both.
            uiUpdating = true;
            Cursor = Cursors.WaitCursor;
        }

        public void EndUIUpdate()
        {
            if (this.InvokeRequired)
            {
                StopUIUpdateInternalHandler handler = EndUIUpdateInternal;
                BeginInvoke(handler);

                return;
            }

            EndUIUpdateInternal();
        }

        public byte[] QuickViewDocument
        {
            get
            {
                return renderForQuickViewDocument;
            }
        }

        public DiscreteMode DiscreteMode
        {
            get
            {
                return discreteMode;
            }
        }

        private void EndUIUpdateInternal()
        {
            // Clears the flag so browser navigation manages the cursor again.
            uiUpdating = false;
            Cursor = System.Windows.Forms.Cursors.Default;
        }

        #region Events

        //
        // Dialog level events
        //

        private void DiscreteReconDialog_Load(object sender, EventArgs e)
        {
            // Any exception in this handler, including the access check below, is shown in an
            // error box and the dialog closes. The finally block always restores the cursor.
            try
            {
                Cursor.Current = Cursors.WaitCursor;

                if (LicenseManager.UsageMode != LicenseUsageMode.Designtime)
                {
                    // The reconciliation control is placed on the Import page only at run time.
                    ultraTabPageControl2.Controls.Add(medReconControl);
                }

                // Set entity/provider/location ids to the user control
                medReconControl.EnterpriseId = enterprizeId;
                // The ids must be set before CreateReconControls. The Allergies, Medications and
                // Problems tabs start hidden, and ShowTabs later reveals the ones allowed by
                // reconType.
                medReconControl.PersonId = ngPersonId.ToString();
                medReconControl.ProviderId = providerId;
                medReconControl.LocationId = locationId;
                medReconControl.PracticeId = practiceId;
                medReconControl.UserId = userId;

                if(bcchItReadOnlyMode) medReconControl.SetReviewMode(true);

                // Set the grid to display Reconciliation controls
                medReconControl.CreateReconControls();
                panelViewOkCancel.Visible = false;
                medReconControl.HideTab(ClinicalInfoReconType_Enum.Allergies);
                medReconControl.HideTab(ClinicalInfoReconType_Enum.Medications);
                medReconControl.HideTab(ClinicalInfoReconType_Enum.Problems);
                
                // The document explorer bar is docked as a pinned left pane of 300 by 600, titled
                // Documents.
                ultraDockManager.HostControl = this;
                ultraDockManager.ShowCloseButton = false;
                ultraDockManager.ShowPinButton = true;
                ultraDockManager.CaptionStyle = Infragistics.Win.UltraWinDock.CaptionStyle.WindowsVista;
                ultraDockManager.WindowStyle = Infragistics.Win.UltraWinDock.WindowStyle.WindowsVista;

                DockAreaPane dockedContainer = new DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedLeft);
                ultraDockManager.DockAreas.Add(dockedContainer);
                ultraDockManager.DockControls(new Control[] { ultraExplorerBarDocument },
                    Infragistics.Win.UltraWinDock.DockedLocation.DockedLeft, ChildPaneStyle.HorizontalSplit);

                ultraDockManager.ControlPanes[ultraExplorerBarDocument].DockAreaPane.Size = new Size(300, 600);
                ultraDockManager.ControlPanes[ultraExplorerBarDocument].Text = "Documents";
                ultraDockManager.ControlPanes[ultraExplorerBarDocument].TextTab = "Documents";
                ultraDockManager.ControlPanes[ultraExplorerBarDocument].Pin();

              
                // Without select rights on documents the handler throws, and the catch turns that
                // into a message and Close.
                if (!presenter.HasAccessRights(PermissionIds.DocumentsAccess, PermissionTypes.Select))
                {
                    throw new Exception("You don't have access to view documents.");
                }
                
                // Quick view builds no document list: the layout is stripped down and the
                // presenter renders the supplied bytes.
                if (discreteMode == DiscreteMode.Quickview)
                {
                    PrepareDialogForQuickView();
                    ShowQuickWiew();
                }
                else
                {
                    //If document has been chosen before launching
                    if (WorkingDocumentExternalIds != null)
                        presenter.ShowSelectedDocs();
                    else
                        ultraExplorerBarDocument.Groups[0].Visible = false;

                    // Medication history is requested only when the caller enables it and the
                    // recon type is All or Medications. Example: showMedHistory true with
                    // reconType Problems gives false.
                    bool getMedHistory = showMedHistory && (reconType == ClinicalInfoReconType_Enum.All || reconType == ClinicalInfoReconType_Enum.Medications);

                    presenter.ShowPatientDocs(isEnterpriseChartOn, getMedHistory);

                    // initially select the first document when there is no working document selected
                    if (WorkingDocumentInternalId == Guid.Empty && ultraExplorerBarDocument.Groups.Count > 0)
                    {
                        var activeGroup = ultraExplorerBarDocument.Groups[ultraExplorerBarDocument.Groups.Count - 1];
                        ultraExplorerBarDocument.ActiveGroup = activeGroup;
                        activeGroup.Active = true;
                        activeGroup.Selected = true;
                        activeGroup.Expanded = true;
                        // The cast expects the tree to be the first control in the group's
                        // container. A container without a tree gives null, and nothing is
                        // selected.
                        var activeControl = ((Control)activeGroup.Container).Controls[0] as UltraTree;
                        if (activeControl != null && activeControl.Nodes.Count > 0)
                        {
                            WorkingDocumentInternalId = ((HieDocument)(activeControl.Nodes[0].Tag)).DocumentId;
                            allowLoadOfWorkingDocument = false;
                            activeControl.Nodes[0].Selected = true;
                            allowLoadOfWorkingDocument = true;
                        }
                    }

                    //If WorkingDocument has been chosen, display its contents for preview and import
                    if (WorkingDocumentInternalId != Guid.Empty && discreteMode != DiscreteMode.Quickview)
                        presenter.PresentWorkingDocumentForPreviewAndImport(deprecatedDocs.Any(d => d.Equals(WorkingDocumentInternalId)));
                    else
                        presenter.PresentWorkingDocumentForPreviewAndImport(false);

                    // Tabs are shown according to reconType and then selected by mode.
                    // PresentVisibleTabBaseOnMode also re-shows the OK/Cancel panel hidden above
                    // when the mode is Multiview.
                    medReconControl.ShowTabs(reconType);
                    PresentTabBasedOnMode();
                    PresentVisibleTabBaseOnMode();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Resources.Caption_Error, MessageBoxButtons.OK, MessageBoxIcon.Error);
                Close();
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }

            
        }

        public void SetFilterOptions()
        {
            // Filter is enabled only when the stored XML has section titles, and Clear starts
            // disabled. Resetting both caches makes the next reads of AllSections and
            // SelectedSections parse originalContentText again.
            SetFilterButtonEnabledThreaded(CheckIfCCDDocument());
            SetClearButtonEnabledThreaded(false);
            allSections = null;
            selectedSections = null;
            SetupFilterInfoOptions();
        }

        private void SetFilterButtonEnabledThreaded(bool enabled)
        {
            if (btnFilter.InvokeRequired)
            {
                setFilterButtonEnabledDelegate setFilterButtonEnabledDelegate = SetFilterButtonEnabledThreaded;
                BeginInvoke(setFilterButtonEnabledDelegate, new object[] { enabled });

                return;
            }
            btnFilter.Enabled = enabled;
        }

        private void SetClearButtonEnabledThreaded(bool enabled)
        {
            if (btnClearFilter.InvokeRequired)
            {
                setClearButtonEnabledDelegate setClearButtonEnabledDelegate = SetClearButtonEnabledThreaded;
                BeginInvoke(setClearButtonEnabledDelegate, new object[]{enabled});
                return;
            }
            btnClearFilter.Enabled = enabled;
        }

        private void ShowQuickWiew()
        {
            presenter.ShowQuickView();
        }

        private void PresentTabBasedOnMode()
        {
            // Import opens on the Import tab, while Normal and Multiview open on View. Quickview
            // applies the quick-view layout again.
            switch (discreteMode)
            {
                case DiscreteMode.Import:
                    ultraTabControlView.SelectedTab = ultraTabControlView.Tabs[1];
                    break;
                case DiscreteMode.Normal:
                case DiscreteMode.Multiview:
                    ultraTabControlView.SelectedTab = ultraTabControlView.Tabs[0];

                    break;
                case DiscreteMode.Quickview:
                    PrepareDialogForQuickView();

                    break;
                default:
                    break;
            }
        }

        private void PrepareDialogForQuickView()
        {
            // Every tab except View is disabled, and the document list, dock manager and OK button
            // are hidden. Each call adds CloseForm to btnCancel.Click next to the designer's
            // btnCancel_Click handler.
            ultraTabControlView.SelectedTab = ultraTabControlView.Tabs[0];
            foreach (var tab in ultraTabControlView.Tabs.Cast<UltraTab>().Where(tab => !tab.Selected))
            {
                tab.Enabled = false;
            }
            ultraDockManager.Visible = false;
            ultraExplorerBarDocument.Visible = false;
            panelViewOkCancel.Visible = false;
            btnOK.Visible = false;
            btnCancel.Click += CloseForm;
            ultraExplorerBarDocument.Dock = DockStyle.Fill;
        }

        private void CloseForm(object sender, EventArgs e)
        {
            Close();
        }

        private void PresentVisibleTabBaseOnMode()
        {
            // The Import and History tabs are hidden in Multiview and Quickview.
            bool visible = !IsExclusiveViewMode();

            ultraTabControlView.Tabs[1].Visible = visible;
            ultraTabControlView.Tabs[2].Visible = visible;
            SetButtonsForExclusiveViewMode();
        }

        private void SetButtonsForExclusiveViewMode()
        {
            if (!this.IsExclusiveViewMode()) return;

            // In exclusive view modes the reconciliation control is told so, and the OK/Cancel
            // panel on the View page is shown.
            this.medReconControl.IsExclusiveViewMode = true;
            this.panelViewOkCancel.Visible = true;
        }

        private void viewContentBrowser_Navigating(object sender, WebBrowserNavigatingEventArgs e)
        {
            // Shows a wait cursor while the page loads, unless a presenter-driven update already
            // owns the cursor.
            if (!uiUpdating)
            {
                Cursor.Current = Cursors.WaitCursor;
            }
        }

        /// <summary>
        /// Handles the Navigated event of the viewContentBrowser control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="WebBrowserNavigatedEventArgs"/> instance containing the event data.</param>
        private void viewContentBrowser_Navigated(object sender, WebBrowserNavigatedEventArgs e)
        {
            if (!uiUpdating)
            {
                Cursor.Current = Cursors.Default;
            }
        }

        private static void NormalizeBoundColumns(InitializeLayoutEventArgs e,
                                                  bool skipActionColumn,
                                                  params Type[] types)
        {
            // Types map to bands by position. count starts at -1 and is incremented before
            // indexing, so the first type normalizes band 0 and the second band 1. When
            // skipActionColumn is true, the column keyed "Action" is left untouched.
            int count = -1;
            foreach (Type type in types)
            {
                foreach (var column in
                    e.Layout.Bands[count += 1].Columns.Cast<UltraGridColumn>().Where(
                        column => !skipActionColumn || column.Key != "Action"))
                {
                    NormalizeColumn(column, type);
                }
            }

            // After the positional pass, any band keyed "CodedValues" is normalized against
            // CodedValue.
            e.Layout.Bands.Cast<UltraGridBand>().Where(b => b.Key == "CodedValues").ToList().ForEach(
                codedValuesBand =>
                    {
                        if (codedValuesBand == null)
                            return;

                        foreach (UltraGridColumn column in codedValuesBand.Columns)
                            NormalizeColumn(column, typeof (CodedValue));
                    });
        }

        private static void NormalizeColumn(UltraGridColumn column, Type type)
        {
            // Every column becomes read-only, even when no property of the type has its key.
            column.CellActivation = Activation.NoEdit;
            PropertyInfo[] properties = type.GetProperties();
            PropertyInfo property = properties.FirstOrDefault(p => p.Name == column.Key);
            if (property == null) return;
            var display =
                property.GetCustomAttributes(typeof (DisplayAttribute), false).FirstOrDefault() as DisplayAttribute;
            if (display != null)
            {
                // The DisplayAttribute name becomes the caption, with the property name as
                // fallback.
                column.Header.Caption = display.Name ?? property.Name;
                // The Display order, where one is set, becomes the column's visible position. Columns
                // without a DisplayAttribute keep the caption and position the grid gave them.
                column.Header.VisiblePosition = display.GetOrder() ?? column.Header.VisiblePosition;
            }
            // A UIHint of exactly "Hidden" hides the column; any other hint is ignored.
            var hint = property.GetCustomAttributes(typeof(UIHintAttribute), false).FirstOrDefault() as UIHintAttribute;
            if (hint == null) return;
            if (hint.UIHint == "Hidden")
                column.Hidden = true;
        }

        /// <summary>
        /// Handles the DocumentCompleted event of the viewContentBrowser control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="WebBrowserDocumentCompletedEventArgs"/> instance containing the event data.</param>
        private void viewContentBrowser_DocumentCompleted(object sender, WebBrowserDocumentCompletedEventArgs e)
        {
            // The browser's own context menu is replaced by the View XML and Print strip, and the
            // showing handler is attached to the newly completed document.
            viewContentBrowser.IsWebBrowserContextMenuEnabled = false;
            viewContentBrowser.ContextMenuStrip = contextMenuStripViewOptions;

            if (viewContentBrowser.Document != null)
            {
                viewContentBrowser.Document.ContextMenuShowing +=
                    this.Document_ContextMenuShowing;
            }
        }

        /// <summary>
        /// Handles the ContextMenuShowing event of the Document control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="HtmlElementEventArgs"/> instance containing the event data.</param>
        private void Document_ContextMenuShowing(object sender,
                                                 HtmlElementEventArgs e)
        {
            // Shows the strip at the mouse position. Setting ReturnValue to false keeps the
            // browser's default menu from appearing.
            viewContentBrowser.ContextMenuStrip.Show(Cursor.Position);
            e.ReturnValue = false;
        }

        private void viewXMLToolStripMenuItem_Click(object sender, EventArgs e)
        {
			System.Diagnostics.Process notePad = new System.Diagnostics.Process();
			Process[] prs;

			// The XML is read from the presenter before Notepad starts. WaitForInputIdle lets
			// Notepad create its main window before the Edit child is searched.
			string value = this.presenter.GetWorkingDocumentXml();

			notePad.StartInfo = new System.Diagnostics.ProcessStartInfo("notepad");
			notePad.Start();
			notePad.WaitForInputIdle();
			// The window is taken from the instance started above.
			prs = Process.GetProcessesByName("notepad");
			// The name lookup only gates the send: the method returns when no process named
			// notepad is found.
			if (prs.Length <= 0)
				return;
			if (!(prs[0] is Process))
				return;
			// The message 0x000C below is sent to the Edit child of the started process's main
			// window, with the XML as its string argument.
			IntPtr editHwnd = FindWindowEx(notePad.MainWindowHandle, new IntPtr(0), "Edit", null);

			//sending message
			SendMessage(editHwnd, 0x000C, 0, value);
        }

        private void ultraGridHistory_InitializeLayout(object sender, InitializeLayoutEventArgs e)
        {
            // Band 0 is normalized from Reconciliation and band 1 from ReconciliationDetail, with
            // the Action column included.
            NormalizeBoundColumns(e, false, typeof(Reconciliation), typeof(ReconciliationDetail));
        }

        #region C4W-8253
        private void treeView_AfterSelect(object sender, SelectEventArgs e)
        {
            // Only the first new selection is read. An empty selection, or a node whose Tag is not
            // a HieDocument, changes nothing.
            if (e.NewSelections.All == null || !((object[])e.NewSelections.All).Any()) return;

            var selectedDocument = ((UltraTreeNode)((object[])e.NewSelections.All)[0]).Tag as HieDocument;

            if (selectedDocument == null) return;

            WorkingDocumentInternalId = selectedDocument.DocumentId;

            // The snapshot and on-demand flags are recorded for HandleExclusiveViewMode.
            IsASnapshotDocument = selectedDocument.IsSnapshot;
            IsAnOnDemandDocument = selectedDocument.IsOnDemand;

            // This load is skipped while Load is selecting a node programmatically.
            if (allowLoadOfWorkingDocument) presenter.PresentWorkingDocumentForPreviewAndImport(selectedDocument.Deprecated);

            // Only trees in lstTreeControls are cleared. ultraTreeSelectedDocuments uses this
            // handler too but is not in the list.
            foreach(UltraTree tree in lstTreeControls.Where(tree => sender != tree))
            {
                tree.SelectedNodes.Clear();
            }
        }
        #endregion

        #region Access Control

        private void SetPermissionLevels()
        {
            // Every PermissionTypes value is checked for each area. Denied Select hides the area's
            // tab, denied Update disables its controls, and other denied types change nothing.
            // Problems rights govern both Problems and DiagnosisCodes.
            foreach (PermissionTypes permission in Enum.GetValues(typeof(PermissionTypes)))
            {
                if (!presenter.HasAccessRights(PermissionIds.AllergiesAccess, permission))
                {
                    UpdateGuiForNoAccess(ClinicalInfoReconType_Enum.Allergies, permission);
                }
                if (!presenter.HasAccessRights(PermissionIds.MedicationAccess, permission))
                {
                    UpdateGuiForNoAccess(ClinicalInfoReconType_Enum.Medications, permission);
                }

                if (!presenter.HasAccessRights(PermissionIds.ProblemsAccess, permission))
                {
                    UpdateGuiForNoAccess(ClinicalInfoReconType_Enum.Problems, permission);
                    UpdateGuiForNoAccess(ClinicalInfoReconType_Enum.DiagnosisCodes, permission);
                }

                if (!presenter.HasAccessRights(PermissionIds.ProceduresAccess, permission))
                {
                    UpdateGuiForNoAccess(ClinicalInfoReconType_Enum.Procedures, permission);
                }

            }
        }

        private void UpdateGuiForNoAccess(ClinicalInfoReconType_Enum reconTypeEnum, PermissionTypes access)
        {
            switch (access)
            {
                case PermissionTypes.Select:
                    medReconControl.HideTab(reconTypeEnum);
                    break;
                case PermissionTypes.Update:
                    medReconControl.DisableTabControls(reconTypeEnum);
                    break;
                default:
                    break;
            }
        }

        #endregion

        private bool IsExclusiveViewMode()
        {
            // Multiview and Quickview use the OK/Cancel panel on the View tab instead of the
            // import workflow.
            return this.DiscreteMode == DiscreteMode.Multiview || this.DiscreteMode == DiscreteMode.Quickview;
        }

        #endregion

        #region C4W-8252
        private void btnFilter_Click(object sender, EventArgs e)
        {
            Filter();
        }

        private void btnClearFilter_Click(object sender, EventArgs e)
        {
            ClearFilter();
        }

        private void ClearFilter()
        {
            // Clear any sections that have been de-selected and reload the filter options
            SelectedSections = AllSections;
            // SelectedSections becomes the same list object as AllSections, and the view is
            // rendered again with no sections removed.
            ReloadSections(new List<string>());
        }

        private void Filter()
        {
            // Get the user's selected sections and filter on them
            SelectedSections = SectionFilterForm.GetSelectedSections(AllSections, SelectedSections);
            string contentAfterFilter = GetContentAfterRemovingDeselectedNodes();
            SetContentForView(contentAfterFilter);
            SetupFilterInfoOptions();
        }

        private string GetContentAfterRemovingDeselectedNodes()
        {
            // Get the sections that the user has de-selected
            List<string> deselectedSections = GetDeselectedSections();

            // Load the XML & remove any nodes that are de-selected
            EZDom ccd = LoadCCDWithNamespace(originalContentText);
            // Each pass parses a fresh copy of the stored XML, so earlier removals never
            // accumulate. The stylesheet output is what the browser shows.
            RemoveDeselectedNodes(deselectedSections, ccd);

            // Execute the stylesheet over the XML
            string contentAfterFilter = XmlProcessor.Process(ccd.OuterXml, stylesheetText);
            return contentAfterFilter;
        }

        private void ReloadSections(List<string> deselectedSections)
        {
            // Load the XML & remove any nodes that are de-selected
            EZDom ccd = LoadCCDWithNamespace(originalContentText); // The latest saved version of the CCD doc
            // Same as GetContentAfterRemovingDeselectedNodes, but the list comes from the caller,
            // and the view and filter notice are updated here.
            RemoveDeselectedNodes(deselectedSections, ccd);
            
            // Execute the stylesheet over the XML
            string contentAfterFilter = XmlProcessor.Process(ccd.OuterXml, stylesheetText);
            SetContentForView(contentAfterFilter);
            SetupFilterInfoOptions();
        }

        private bool CheckIfCCDDocument()
        {
            // Any exception while loading or querying counts as not a CCD document. A true result
            // needs at least one section title.
            try
            {
                //try and load the document as a CCD Document
                EZDom ccd = LoadCCDWithNamespace(originalContentText);
                EZNodeList titleNodes = ccd.GetNodes(ComponentTitleNodePath);
                return titleNodes != null && titleNodes.Count > 0;
            }
            catch(Exception)
            {
                return false;
            }
        }

        private static void RemoveDeselectedNodes(List<string> deselectedSections, EZDom ccd)
        {
            // For each title whose text equals a deselected name, the title's grandparent (the
            // component around the section) loses all children and attributes, leaving an empty
            // element. Example: deselecting "Allergies" empties every component whose section
            // title reads Allergies.
            EZNodeList titleNodes = ccd.GetNodes(ComponentTitleNodePath);
            foreach (XmlNode node in titleNodes.nodeList)
            {
                if (deselectedSections.Any(s => node.Attributes != null && s == node.InnerText))
                {
                    if (node.ParentNode != null && node.ParentNode.ParentNode != null)
                        node.ParentNode.ParentNode.RemoveAll();
                }
            }
        }

        private List<string> GetDeselectedSections()
        {
            // Set difference by exact string match, keeping AllSections order and duplicates.
            // Example: All [Allergies, Medications, Problems] with Selected [Medications] gives
            // [Allergies, Problems].
            return (from section in AllSections
                    where SelectedSections.All(s => s != section)
                    select section).ToList();
        }
        #endregion

        #region Model

        protected List<string> SelectedSections
        {
            get
            {
                // A null backing field makes the getter store and return the AllSections list
                // itself.
                return selectedSections ?? (selectedSections = AllSections);
            }
            set
            {
                selectedSections = value;
            }
        }
        protected List<string> AllSections {
            get {
                // Parsed once and cached until SetFilterOptions clears the field.
                return allSections ?? (allSections = GetAllSections());
            }
        }

        private List<string> GetAllSections()
        {
            EZDom ccd = LoadCCDWithNamespace(originalContentText);
            var titles = ccd.GetNodes(ComponentTitleNodePath);
            // Titles come back in document order; a title that appears twice is listed twice.
            return titles.nodeList.Cast<XmlNode>().Select(n => n.InnerText).ToList();
        }

        private EZDom LoadCCDWithNamespace(string contentXml)
        {
            
            // Convert the document into a EZDocument
            EZDom ccdWithNameSpace = new EZDom();

            // Null or empty input gives an empty EZDom, with no namespace manager attached.
            if (string.IsNullOrEmpty(contentXml))
                return ccdWithNameSpace;

            ccdWithNameSpace.LoadXml(contentXml);

            // C4W-8252: Holiday Fix - Make sure that the namespace is retained, otherwise only root elements can be accessed with EZDom's GetNodes
            XmlNamespaceManager nameSpaceManager = new XmlNamespaceManager(ccdWithNameSpace.NameTable);
            // The hl7 v3 namespace is bound to EZDom's default prefix before GetNodes is used on
            // this document.
            nameSpaceManager.AddNamespace(EZDom.DEFAULT_NAMESPACE_PREFIX, "urn:hl7-org:v3");
            ccdWithNameSpace.NamespaceManager = nameSpaceManager;
            return ccdWithNameSpace;
        }
        #endregion

        #region Print Document
        private void printXMLToolStripMenuItem_Click(object sender, System.EventArgs e)
		{
			viewContentBrowser.ShowPrintDialog();
            // The print audit is recorded once the print dialog call returns.
            presenter.AuditPrintDocument();
		}
        #endregion

        #region Buttons Handling

        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")]
        private void DiscreteReconDialog_FormClosing(object sender, FormClosingEventArgs e)
        {
            // The reconciliation control receives the closing arguments, whose Cancel flag can
            // keep the form open.
            medReconControl.ValidateChanges(e);
        }

        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")]
        private void btnOk_Click(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;

                // OK only acts in Multiview and Quickview; in other modes the click just shows the
                // wait cursor briefly.
                if (IsExclusiveViewMode()) HandleExclusiveViewMode(sender);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        private void HandleExclusiveViewMode(object sender)
        {
            var button = sender as Button;
            // Only a button named btnOK (compared ignoring case) sets DialogResult.OK. Cancel
            // closes the form with the result unchanged.
            if (button != null && string.Compare(button.Name, "btnOK", true) == 0)
            {
                if (WorkingDocumentInternalId == Guid.Empty)
                {
                    MessageBox.Show("There are no existing documents for this patient to add a relationship.\r\nThe document will be exported as an independent document.", "Selected Document", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                else if (IsASnapshotDocument)
                {
                    // Snapshot and on-demand documents reset the id to Guid.Empty, so a caller
                    // reading WorkingDocumentInternalId after OK gets no related document. Only an
                    // ordinary document keeps its id.
                    WorkingDocumentInternalId = Guid.Empty;
                    MessageBox.Show("A relationship cannot be added to a snapshot of an On-Demand document.\r\nThe document will be exported as an independent document.", "Selected Document", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                else if (IsAnOnDemandDocument)
                {
                    WorkingDocumentInternalId = Guid.Empty;
                    MessageBox.Show("A relationship cannot be added to an On-Demand document.\r\nThe document will be exported as an independent document.", "Selected Document", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                DialogResult = DialogResult.OK;
            }

            Close();
        }

        /// <summary>
        /// Handles the btnCancel_Click event of DiscreteReconDialog
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The EventArgs.</param>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            // In exclusive modes Cancel goes through HandleExclusiveViewMode, which closes without
            // setting DialogResult.OK.
            try
            {
                Cursor.Current = Cursors.WaitCursor;

                if (IsExclusiveViewMode())
                {
                    HandleExclusiveViewMode(sender);
                }
                else
                {
                    Close();
                }
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        #endregion

        #region Managed code

        /// <summary>
        /// Releases unmanaged and - optionally - managed resources
        /// </summary>
        /// <param name="disposing">
        /// <c>true</c> to release both managed and unmanaged resources;
        /// <c>false</c> to release only unmanaged resources.
        /// </param>
        protected override void Dispose(bool disposing)
        {
            // The designer container is disposed first, then the base form.
            if (components != null)
            {
                components.Dispose();
            }
            base.Dispose(true);
        }

        #region Threading Delegates
        /// <summary>
        /// Delegate types used for BeginInvoke marshalling; each matches the signature of the
        /// method it wraps.
        /// </summary>
        private delegate void ClearFilterHandler();
        private delegate void SetFilterOptionsHandler();
        private delegate void setFilterButtonEnabledDelegate(bool enabled);
        private delegate void setClearButtonEnabledDelegate(bool enabled);
        private delegate void setFilterInfoTextDelegate(string text);

        private delegate void BindReconciliationHistoryInternalHandler(List<Reconciliation> reconciliations);

        private delegate void DeactivateImportTabsInternalHandler();

        private delegate void EnableTabsInternalHandler();

        private delegate void SetContentForViewHandler(string content);

        private delegate void ShowImportablesInternalHandler(List<ImportableEntity> importableEntities);

        private delegate void StartUIUpdateInternalHandler();
        private delegate void StopUIUpdateInternalHandler();

        #endregion

        #region Windows Form Designer generated code
        /// <summary>
        ///	Required method for Designer support - do not modify
        ///	the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
			Infragistics.Win.UltraWinTree.Override scalarOverride3 = new Infragistics.Win.UltraWinTree.Override();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DiscreteReconDialog));
			Infragistics.Win.Appearance scalarAppearance31 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance scalarAppearance32 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance scalarAppearance33 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance scalarAppearance34 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance scalarAppearance35 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance scalarAppearance36 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance scalarAppearance37 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance scalarAppearance38 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance scalarAppearance39 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance scalarAppearance40 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance scalarAppearance3 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup7 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
			Infragistics.Win.UltraWinTabControl.UltraTab ultraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab ultraTab3 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab ultraTab4 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			this.ultraExplorerBarContainerControl1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
			this.ultraTreeSelectedDocuments = new Infragistics.Win.UltraWinTree.UltraTree();
			this.imageListDocIcons = new System.Windows.Forms.ImageList(this.components);
			this.ultraTabPageControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
			this.viewContentBrowser = new System.Windows.Forms.WebBrowser();
			this.contextMenuStripViewOptions = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.viewXMLToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.printXMLToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.panel1 = new System.Windows.Forms.Panel();
			this.lblFilterInfo = new System.Windows.Forms.Label();
			this.btnClearFilter = new System.Windows.Forms.Button();
			this.btnFilter = new System.Windows.Forms.Button();
			this.panelViewOkCancel = new System.Windows.Forms.Panel();
			this.tblPanelViewOkCancel = new System.Windows.Forms.TableLayoutPanel();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnOK = new System.Windows.Forms.Button();
			this.ultraTabPageControl2 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
			this.ultraTabPageControl3 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
			this.ultraGridHistory = new Infragistics.Win.UltraWinGrid.UltraGrid();
			this.ultraDockManager = new Infragistics.Win.UltraWinDock.UltraDockManager(this.components);
			this.ultraExplorerBarDocument = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
			this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
			this.ultraTabControlView = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
			this.ultraTabSharedControlsPage1 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
			this.panelLoading = new System.Windows.Forms.Panel();
			this.ultraGridBagLayoutPanel1 = new Infragistics.Win.Misc.UltraGridBagLayoutPanel();
			this.medReconControl = new GalraNo.Hie.Discrete.UI.Controls.MedicalInfoReconControl();
			this._DiscreteReconDialogUnpinnedTabAreaLeft = new Infragistics.Win.UltraWinDock.UnpinnedTabArea();
			this._DiscreteReconDialogUnpinnedTabAreaRight = new Infragistics.Win.UltraWinDock.UnpinnedTabArea();
			this._DiscreteReconDialogUnpinnedTabAreaTop = new Infragistics.Win.UltraWinDock.UnpinnedTabArea();
			this._DiscreteReconDialogUnpinnedTabAreaBottom = new Infragistics.Win.UltraWinDock.UnpinnedTabArea();
			this._DiscreteReconDialogAutoHideControl = new Infragistics.Win.UltraWinDock.AutoHideControl();
			this.ultraExplorerBarContainerControl1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ultraTreeSelectedDocuments)).BeginInit();
			this.ultraTabPageControl1.SuspendLayout();
			this.contextMenuStripViewOptions.SuspendLayout();
			this.panel1.SuspendLayout();
			this.panelViewOkCancel.SuspendLayout();
			this.tblPanelViewOkCancel.SuspendLayout();
			this.ultraTabPageControl3.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ultraGridHistory)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ultraDockManager)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBarDocument)).BeginInit();
			this.ultraExplorerBarDocument.SuspendLayout();
			this.tableLayoutPanel1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ultraTabControlView)).BeginInit();
			this.ultraTabControlView.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ultraGridBagLayoutPanel1)).BeginInit();
			this.SuspendLayout();
			// 
			// ultraExplorerBarContainerControl1
			// 
			this.ultraExplorerBarContainerControl1.Controls.Add(this.ultraTreeSelectedDocuments);
			this.ultraExplorerBarContainerControl1.Location = new System.Drawing.Point(6, 28);
			this.ultraExplorerBarContainerControl1.Margin = new System.Windows.Forms.Padding(4);
			this.ultraExplorerBarContainerControl1.Name = "ultraExplorerBarContainerControl1";
			this.ultraExplorerBarContainerControl1.Size = new System.Drawing.Size(90, 577);
			this.ultraExplorerBarContainerControl1.TabIndex = 0;
			// 
			// ultraTreeSelectedDocuments
			// 
			this.ultraTreeSelectedDocuments.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ultraTreeSelectedDocuments.HideSelection = false;
			this.ultraTreeSelectedDocuments.ImageList = this.imageListDocIcons;
			this.ultraTreeSelectedDocuments.Location = new System.Drawing.Point(0, 0);
			this.ultraTreeSelectedDocuments.Margin = new System.Windows.Forms.Padding(4);
			this.ultraTreeSelectedDocuments.Name = "ultraTreeSelectedDocuments";
			scalarOverride3.SelectionType = Infragistics.Win.UltraWinTree.SelectType.Single;
			this.ultraTreeSelectedDocuments.Override = scalarOverride3;
			this.ultraTreeSelectedDocuments.Size = new System.Drawing.Size(90, 577);
			this.ultraTreeSelectedDocuments.TabIndex = 0;
			this.ultraTreeSelectedDocuments.AfterSelect += new Infragistics.Win.UltraWinTree.AfterNodeSelectEventHandler(this.treeView_AfterSelect);
			// 
			// imageListDocIcons
			// 
			this.imageListDocIcons.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageListDocIcons.ImageStream")));
			this.imageListDocIcons.TransparentColor = System.Drawing.Color.Transparent;
			this.imageListDocIcons.Images.SetKeyName(0, "folder.png");
			this.imageListDocIcons.Images.SetKeyName(1, "folder_closed.png");
			this.imageListDocIcons.Images.SetKeyName(2, "note.png");
			this.imageListDocIcons.Images.SetKeyName(3, "note_add.png");
			this.imageListDocIcons.Images.SetKeyName(4, "note_delete.png");
			this.imageListDocIcons.Images.SetKeyName(5, "on-demand.png");
			this.imageListDocIcons.Images.SetKeyName(6, "snapshot.png");
			this.imageListDocIcons.Images.SetKeyName(7, "Other_practice_addendum_document.png");
			this.imageListDocIcons.Images.SetKeyName(8, "Other_practice_hie_document.png");
			this.imageListDocIcons.Images.SetKeyName(9, "Other_practice_OnDemand_document.png");
			this.imageListDocIcons.Images.SetKeyName(10, "Other_practice_SnapShot.png");
			this.imageListDocIcons.Images.SetKeyName(11, "To_represent_deprecated_document.png");
			// 
			// ultraTabPageControl1
			// 
			this.ultraTabPageControl1.Controls.Add(this.viewContentBrowser);
			this.ultraTabPageControl1.Controls.Add(this.panel1);
			this.ultraTabPageControl1.Controls.Add(this.panelViewOkCancel);
			this.ultraTabPageControl1.Location = new System.Drawing.Point(1, 23);
			this.ultraTabPageControl1.Margin = new System.Windows.Forms.Padding(4);
			this.ultraTabPageControl1.Name = "ultraTabPageControl1";
			this.ultraTabPageControl1.Size = new System.Drawing.Size(1011, 585);
			// 
			// viewContentBrowser
			// 
			this.viewContentBrowser.ContextMenuStrip = this.contextMenuStripViewOptions;
			this.viewContentBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
			this.viewContentBrowser.Location = new System.Drawing.Point(0, 33);
			this.viewContentBrowser.Margin = new System.Windows.Forms.Padding(4);
			this.viewContentBrowser.MinimumSize = new System.Drawing.Size(27, 25);
			this.viewContentBrowser.Name = "viewContentBrowser";
			this.viewContentBrowser.Size = new System.Drawing.Size(1011, 519);
			this.viewContentBrowser.TabIndex = 0;
			this.viewContentBrowser.DocumentCompleted += new System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(this.viewContentBrowser_DocumentCompleted);
			this.viewContentBrowser.Navigated += new System.Windows.Forms.WebBrowserNavigatedEventHandler(this.viewContentBrowser_Navigated);
			this.viewContentBrowser.Navigating += new System.Windows.Forms.WebBrowserNavigatingEventHandler(this.viewContentBrowser_Navigating);
			// 
			// contextMenuStripViewOptions
			// 
			this.contextMenuStripViewOptions.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.viewXMLToolStripMenuItem,
            this.printXMLToolStripMenuItem});
			this.contextMenuStripViewOptions.Name = "contextMenuStripViewOptions";
			this.contextMenuStripViewOptions.Size = new System.Drawing.Size(127, 48);
			// 
			// viewXMLToolStripMenuItem
			// 
			this.viewXMLToolStripMenuItem.Name = "viewXMLToolStripMenuItem";
			this.viewXMLToolStripMenuItem.Size = new System.Drawing.Size(126, 22);
			this.viewXMLToolStripMenuItem.Text = "View XML";
			this.viewXMLToolStripMenuItem.Click += new System.EventHandler(this.viewXMLToolStripMenuItem_Click);
			// 
			// printXMLToolStripMenuItem
			// 
			this.printXMLToolStripMenuItem.Name = "printXMLToolStripMenuItem";
			this.printXMLToolStripMenuItem.Size = new System.Drawing.Size(126, 22);
			this.printXMLToolStripMenuItem.Text = "Print";
			this.printXMLToolStripMenuItem.Click += new System.EventHandler(this.printXMLToolStripMenuItem_Click);
			// 
			// panel1
			// 
			this.panel1.Controls.Add(this.lblFilterInfo);
			this.panel1.Controls.Add(this.btnClearFilter);
			this.panel1.Controls.Add(this.btnFilter);
			this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
			this.panel1.Location = new System.Drawing.Point(0, 0);
			this.panel1.Margin = new System.Windows.Forms.Padding(2);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(1011, 33);
			this.panel1.TabIndex = 1;
			// 
			// lblFilterInfo
			// 
			this.lblFilterInfo.AutoSize = true;
			this.lblFilterInfo.ForeColor = System.Drawing.Color.Red;
			this.lblFilterInfo.Location = new System.Drawing.Point(149, 8);
			this.lblFilterInfo.Name = "lblFilterInfo";
			this.lblFilterInfo.Size = new System.Drawing.Size(0, 13);
			this.lblFilterInfo.TabIndex = 9;
			// 
			// btnClearFilter
			// 
			this.btnClearFilter.Anchor = System.Windows.Forms.AnchorStyles.Left;
			this.btnClearFilter.BackColor = System.Drawing.Color.Transparent;
			this.btnClearFilter.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.btnClearFilter.ForeColor = System.Drawing.SystemColors.ControlText;
			this.btnClearFilter.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.btnClearFilter.Location = new System.Drawing.Point(60, 3);
			this.btnClearFilter.Name = "btnClearFilter";
			this.btnClearFilter.Size = new System.Drawing.Size(46, 24);
			this.btnClearFilter.TabIndex = 8;
			this.btnClearFilter.Text = "Clear";
			this.btnClearFilter.UseVisualStyleBackColor = false;
			this.btnClearFilter.Click += new System.EventHandler(this.btnClearFilter_Click);
			// 
			// btnFilter
			// 
			this.btnFilter.Anchor = System.Windows.Forms.AnchorStyles.Left;
			this.btnFilter.BackColor = System.Drawing.Color.Transparent;
			this.btnFilter.Image = ((System.Drawing.Image)(resources.GetObject("btnFilter.Image")));
			this.btnFilter.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.btnFilter.Location = new System.Drawing.Point(3, 3);
			this.btnFilter.Name = "btnFilter";
			this.btnFilter.Size = new System.Drawing.Size(51, 24);
			this.btnFilter.TabIndex = 7;
			this.btnFilter.Text = "Filter";
			this.btnFilter.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.btnFilter.UseVisualStyleBackColor = false;
			this.btnFilter.Click += new System.EventHandler(this.btnFilter_Click);
			// 
			// panelViewOkCancel
			// 
			this.panelViewOkCancel.Controls.Add(this.tblPanelViewOkCancel);
			this.panelViewOkCancel.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.panelViewOkCancel.Location = new System.Drawing.Point(0, 552);
			this.panelViewOkCancel.Name = "panelViewOkCancel";
			this.panelViewOkCancel.Size = new System.Drawing.Size(1011, 33);
			this.panelViewOkCancel.TabIndex = 0;
			// 
			// tblPanelViewOkCancel
			// 
			this.tblPanelViewOkCancel.ColumnCount = 2;
			this.tblPanelViewOkCancel.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tblPanelViewOkCancel.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tblPanelViewOkCancel.Controls.Add(this.btnCancel, 1, 0);
			this.tblPanelViewOkCancel.Controls.Add(this.btnOK, 0, 0);
			this.tblPanelViewOkCancel.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tblPanelViewOkCancel.Location = new System.Drawing.Point(0, 0);
			this.tblPanelViewOkCancel.Name = "tblPanelViewOkCancel";
			this.tblPanelViewOkCancel.RowCount = 1;
			this.tblPanelViewOkCancel.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tblPanelViewOkCancel.Size = new System.Drawing.Size(1011, 33);
			this.tblPanelViewOkCancel.TabIndex = 12;
			// 
			// btnCancel
			// 
			this.btnCancel.Location = new System.Drawing.Point(508, 3);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 11;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// btnOK
			// 
			this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.btnOK.Location = new System.Drawing.Point(427, 3);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(75, 23);
			this.btnOK.TabIndex = 10;
			this.btnOK.Text = "Ok";
			this.btnOK.UseVisualStyleBackColor = true;
			this.btnOK.Click += new System.EventHandler(this.btnOk_Click);
			// 
			// ultraTabPageControl2
			// 
			this.ultraTabPageControl2.AutoScroll = true;
			this.ultraTabPageControl2.Location = new System.Drawing.Point(-10000, -10000);
			this.ultraTabPageControl2.Margin = new System.Windows.Forms.Padding(4);
			this.ultraTabPageControl2.Name = "ultraTabPageControl2";
			this.ultraTabPageControl2.Size = new System.Drawing.Size(1011, 585);
			// 
			// ultraTabPageControl3
			// 
			this.ultraTabPageControl3.Controls.Add(this.ultraGridHistory);
			this.ultraTabPageControl3.Location = new System.Drawing.Point(-10000, -10000);
			this.ultraTabPageControl3.Name = "ultraTabPageControl3";
			this.ultraTabPageControl3.Size = new System.Drawing.Size(1011, 585);
			// 
			// ultraGridHistory
			// 
			scalarAppearance31.BackColor = System.Drawing.SystemColors.Window;
			scalarAppearance31.BorderColor = System.Drawing.SystemColors.InactiveCaption;
			this.ultraGridHistory.DisplayLayout.Appearance = scalarAppearance31;
			this.ultraGridHistory.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns;
			this.ultraGridHistory.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
			this.ultraGridHistory.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.True;
			scalarAppearance32.BackColor = System.Drawing.SystemColors.ActiveBorder;
			scalarAppearance32.BackColor2 = System.Drawing.SystemColors.ControlDark;
			scalarAppearance32.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			scalarAppearance32.BorderColor = System.Drawing.SystemColors.Window;
			this.ultraGridHistory.DisplayLayout.GroupByBox.Appearance = scalarAppearance32;
			scalarAppearance33.ForeColor = System.Drawing.SystemColors.GrayText;
			this.ultraGridHistory.DisplayLayout.GroupByBox.BandLabelAppearance = scalarAppearance33;
			this.ultraGridHistory.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
			scalarAppearance34.BackColor = System.Drawing.SystemColors.ControlLightLight;
			scalarAppearance34.BackColor2 = System.Drawing.SystemColors.Control;
			scalarAppearance34.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
			scalarAppearance34.ForeColor = System.Drawing.SystemColors.GrayText;
			this.ultraGridHistory.DisplayLayout.GroupByBox.PromptAppearance = scalarAppearance34;
			this.ultraGridHistory.DisplayLayout.MaxColScrollRegions = 1;
			this.ultraGridHistory.DisplayLayout.MaxRowScrollRegions = 1;
			scalarAppearance35.BackColor = System.Drawing.SystemColors.Window;
			scalarAppearance35.ForeColor = System.Drawing.SystemColors.ControlText;
			this.ultraGridHistory.DisplayLayout.Override.ActiveCellAppearance = scalarAppearance35;
			this.ultraGridHistory.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No;
			this.ultraGridHistory.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed;
			this.ultraGridHistory.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed;
			this.ultraGridHistory.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
			this.ultraGridHistory.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False;
			this.ultraGridHistory.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True;
			this.ultraGridHistory.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
			this.ultraGridHistory.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
			scalarAppearance36.BackColor = System.Drawing.SystemColors.Window;
			this.ultraGridHistory.DisplayLayout.Override.CardAreaAppearance = scalarAppearance36;
			scalarAppearance37.BorderColor = System.Drawing.Color.Silver;
			scalarAppearance37.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
			this.ultraGridHistory.DisplayLayout.Override.CellAppearance = scalarAppearance37;
			this.ultraGridHistory.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText;
			this.ultraGridHistory.DisplayLayout.Override.CellPadding = 0;
			scalarAppearance38.BackColor = System.Drawing.SystemColors.Control;
			scalarAppearance38.BackColor2 = System.Drawing.SystemColors.ControlDark;
			scalarAppearance38.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			scalarAppearance38.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
			scalarAppearance38.BorderColor = System.Drawing.SystemColors.Window;
			this.ultraGridHistory.DisplayLayout.Override.GroupByRowAppearance = scalarAppearance38;
			scalarAppearance39.TextHAlignAsString = "Left";
			this.ultraGridHistory.DisplayLayout.Override.HeaderAppearance = scalarAppearance39;
			this.ultraGridHistory.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
			this.ultraGridHistory.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
			scalarAppearance40.BackColor = System.Drawing.SystemColors.Window;
			scalarAppearance40.BorderColor = System.Drawing.Color.Silver;
			this.ultraGridHistory.DisplayLayout.Override.RowAppearance = scalarAppearance40;
			this.ultraGridHistory.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
			this.ultraGridHistory.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Single;
			this.ultraGridHistory.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.Single;
			this.ultraGridHistory.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single;
			scalarAppearance3.BackColor = System.Drawing.SystemColors.ControlLight;
			this.ultraGridHistory.DisplayLayout.Override.TemplateAddRowAppearance = scalarAppearance3;
			this.ultraGridHistory.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill;
			this.ultraGridHistory.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
			this.ultraGridHistory.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ultraGridHistory.Location = new System.Drawing.Point(0, 0);
			this.ultraGridHistory.Name = "ultraGridHistory";
			this.ultraGridHistory.Size = new System.Drawing.Size(1011, 585);
			this.ultraGridHistory.TabIndex = 1;
			this.ultraGridHistory.Text = "History";
			this.ultraGridHistory.InitializeLayout += new Infragistics.Win.UltraWinGrid.InitializeLayoutEventHandler(this.ultraGridHistory_InitializeLayout);
			// 
			// ultraDockManager
			// 
			this.ultraDockManager.HostControl = this;
			this.ultraDockManager.SettingsKey = "DiscreteReconDialog.ultraDockManager";
			// 
			// ultraExplorerBarDocument
			// 
			this.ultraExplorerBarDocument.Controls.Add(this.ultraExplorerBarContainerControl1);
			this.ultraExplorerBarDocument.Dock = System.Windows.Forms.DockStyle.Right;
			ultraExplorerBarGroup7.Container = this.ultraExplorerBarContainerControl1;
			ultraExplorerBarGroup7.Text = "Selected Documents";
			ultraExplorerBarGroup7.ToolTipText = "Selected Documents";
			this.ultraExplorerBarDocument.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup7});
			this.ultraExplorerBarDocument.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ExplorerBarWindowsOutlook2Small;
			this.ultraExplorerBarDocument.ItemSettings.Style = Infragistics.Win.UltraWinExplorerBar.ItemStyle.NoBorders;
			this.ultraExplorerBarDocument.Location = new System.Drawing.Point(913, 0);
			this.ultraExplorerBarDocument.Margin = new System.Windows.Forms.Padding(4);
			this.ultraExplorerBarDocument.Name = "ultraExplorerBarDocument";
			this.ultraExplorerBarDocument.SettingsKey = "DiscreteReconDialog.ultraExplorerBarDocument";
			this.ultraExplorerBarDocument.ShowDefaultContextMenu = false;
			this.ultraExplorerBarDocument.Size = new System.Drawing.Size(102, 611);
			this.ultraExplorerBarDocument.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.Listbar;
			this.ultraExplorerBarDocument.TabIndex = 0;
			this.ultraExplorerBarDocument.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.Outlook;
			// 
			// tableLayoutPanel1
			// 
			this.tableLayoutPanel1.BackColor = System.Drawing.Color.Transparent;
			this.tableLayoutPanel1.ColumnCount = 1;
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.tableLayoutPanel1.Controls.Add(this.ultraTabControlView, 0, 0);
			this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
			this.tableLayoutPanel1.Margin = new System.Windows.Forms.Padding(0);
			this.tableLayoutPanel1.Name = "tableLayoutPanel1";
			this.tableLayoutPanel1.RowCount = 1;
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 611F));
			this.tableLayoutPanel1.Size = new System.Drawing.Size(1015, 611);
			this.tableLayoutPanel1.TabIndex = 9;
			// 
			// ultraTabControlView
			// 
			this.ultraTabControlView.Controls.Add(this.ultraTabSharedControlsPage1);
			this.ultraTabControlView.Controls.Add(this.ultraTabPageControl1);
			this.ultraTabControlView.Controls.Add(this.ultraTabPageControl2);
			this.ultraTabControlView.Controls.Add(this.ultraTabPageControl3);
			this.ultraTabControlView.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ultraTabControlView.Location = new System.Drawing.Point(0, 0);
			this.ultraTabControlView.Margin = new System.Windows.Forms.Padding(0);
			this.ultraTabControlView.Name = "ultraTabControlView";
			this.ultraTabControlView.SharedControlsPage = this.ultraTabSharedControlsPage1;
			this.ultraTabControlView.Size = new System.Drawing.Size(1015, 611);
			this.ultraTabControlView.TabIndex = 4;
			ultraTab2.TabPage = this.ultraTabPageControl1;
			ultraTab2.Text = "View";
			ultraTab3.TabPage = this.ultraTabPageControl2;
			ultraTab3.Text = "Import";
			ultraTab4.TabPage = this.ultraTabPageControl3;
			ultraTab4.Text = "Reconciliation History";
			this.ultraTabControlView.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
            ultraTab2,
            ultraTab3,
            ultraTab4});
			// 
			// ultraTabSharedControlsPage1
			// 
			this.ultraTabSharedControlsPage1.Location = new System.Drawing.Point(-10000, -10000);
			this.ultraTabSharedControlsPage1.Margin = new System.Windows.Forms.Padding(4);
			this.ultraTabSharedControlsPage1.Name = "ultraTabSharedControlsPage1";
			this.ultraTabSharedControlsPage1.Size = new System.Drawing.Size(1011, 585);
			// 
			// panelLoading
			// 
			this.panelLoading.BackColor = System.Drawing.Color.White;
			this.panelLoading.Dock = System.Windows.Forms.DockStyle.Fill;
			this.panelLoading.Location = new System.Drawing.Point(0, 0);
			this.panelLoading.Name = "panelLoading";
			this.panelLoading.Size = new System.Drawing.Size(1015, 611);
			this.panelLoading.TabIndex = 2;
			// 
			// ultraGridBagLayoutPanel1
			// 
			this.ultraGridBagLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ultraGridBagLayoutPanel1.Location = new System.Drawing.Point(0, 0);
			this.ultraGridBagLayoutPanel1.Name = "ultraGridBagLayoutPanel1";
			this.ultraGridBagLayoutPanel1.Size = new System.Drawing.Size(893, 540);
			this.ultraGridBagLayoutPanel1.TabIndex = 0;
			// 
			// medReconControl
			// 
			this.medReconControl.AutoSize = true;
			this.medReconControl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.medReconControl.EnterpriseId = null;
			this.medReconControl.IsExclusiveViewMode = false;
			this.medReconControl.Location = new System.Drawing.Point(0, 0);
			this.medReconControl.LocationId = null;
			this.medReconControl.Name = "medReconControl";
			this.medReconControl.PersonId = null;
			this.medReconControl.PracticeId = null;
			this.medReconControl.ProviderId = null;
			this.medReconControl.Size = new System.Drawing.Size(1102, 585);
			this.medReconControl.TabIndex = 25;
			this.medReconControl.UserId = null;
			// 
			// _DiscreteReconDialogUnpinnedTabAreaLeft
			// 
			this._DiscreteReconDialogUnpinnedTabAreaLeft.Dock = System.Windows.Forms.DockStyle.Left;
			this._DiscreteReconDialogUnpinnedTabAreaLeft.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this._DiscreteReconDialogUnpinnedTabAreaLeft.Location = new System.Drawing.Point(0, 0);
			this._DiscreteReconDialogUnpinnedTabAreaLeft.Name = "_DiscreteReconDialogUnpinnedTabAreaLeft";
			this._DiscreteReconDialogUnpinnedTabAreaLeft.Owner = this.ultraDockManager;
			this._DiscreteReconDialogUnpinnedTabAreaLeft.Size = new System.Drawing.Size(0, 611);
			this._DiscreteReconDialogUnpinnedTabAreaLeft.TabIndex = 10;
			// 
			// _DiscreteReconDialogUnpinnedTabAreaRight
			// 
			this._DiscreteReconDialogUnpinnedTabAreaRight.Dock = System.Windows.Forms.DockStyle.Right;
			this._DiscreteReconDialogUnpinnedTabAreaRight.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this._DiscreteReconDialogUnpinnedTabAreaRight.Location = new System.Drawing.Point(1015, 0);
			this._DiscreteReconDialogUnpinnedTabAreaRight.Name = "_DiscreteReconDialogUnpinnedTabAreaRight";
			this._DiscreteReconDialogUnpinnedTabAreaRight.Owner = this.ultraDockManager;
			this._DiscreteReconDialogUnpinnedTabAreaRight.Size = new System.Drawing.Size(0, 611);
			this._DiscreteReconDialogUnpinnedTabAreaRight.TabIndex = 11;
			// 
			// _DiscreteReconDialogUnpinnedTabAreaTop
			// 
			this._DiscreteReconDialogUnpinnedTabAreaTop.Dock = System.Windows.Forms.DockStyle.Top;
			this._DiscreteReconDialogUnpinnedTabAreaTop.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this._DiscreteReconDialogUnpinnedTabAreaTop.Location = new System.Drawing.Point(0, 0);
			this._DiscreteReconDialogUnpinnedTabAreaTop.Name = "_DiscreteReconDialogUnpinnedTabAreaTop";
			this._DiscreteReconDialogUnpinnedTabAreaTop.Owner = this.ultraDockManager;
			this._DiscreteReconDialogUnpinnedTabAreaTop.Size = new System.Drawing.Size(1015, 0);
			this._DiscreteReconDialogUnpinnedTabAreaTop.TabIndex = 12;
			// 
			// _DiscreteReconDialogUnpinnedTabAreaBottom
			// 
			this._DiscreteReconDialogUnpinnedTabAreaBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
			this._DiscreteReconDialogUnpinnedTabAreaBottom.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this._DiscreteReconDialogUnpinnedTabAreaBottom.Location = new System.Drawing.Point(0, 611);
			this._DiscreteReconDialogUnpinnedTabAreaBottom.Name = "_DiscreteReconDialogUnpinnedTabAreaBottom";
			this._DiscreteReconDialogUnpinnedTabAreaBottom.Owner = this.ultraDockManager;
			this._DiscreteReconDialogUnpinnedTabAreaBottom.Size = new System.Drawing.Size(1015, 0);
			this._DiscreteReconDialogUnpinnedTabAreaBottom.TabIndex = 13;
			// 
			// _DiscreteReconDialogAutoHideControl
			// 
			this._DiscreteReconDialogAutoHideControl.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this._DiscreteReconDialogAutoHideControl.Location = new System.Drawing.Point(0, 0);
			this._DiscreteReconDialogAutoHideControl.Name = "_DiscreteReconDialogAutoHideControl";
			this._DiscreteReconDialogAutoHideControl.Owner = this.ultraDockManager;
			this._DiscreteReconDialogAutoHideControl.Size = new System.Drawing.Size(0, 0);
			this._DiscreteReconDialogAutoHideControl.TabIndex = 14;
			// 
			// DiscreteReconDialog
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(1015, 611);
			this.Controls.Add(this._DiscreteReconDialogAutoHideControl);
			this.Controls.Add(this.ultraExplorerBarDocument);
			this.Controls.Add(this.tableLayoutPanel1);
			this.Controls.Add(this.panelLoading);
			this.Controls.Add(this._DiscreteReconDialogUnpinnedTabAreaTop);
			this.Controls.Add(this._DiscreteReconDialogUnpinnedTabAreaBottom);
			this.Controls.Add(this._DiscreteReconDialogUnpinnedTabAreaLeft);
			this.Controls.Add(this._DiscreteReconDialogUnpinnedTabAreaRight);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Margin = new System.Windows.Forms.Padding(4);
			this.MinimizeBox = false;
			this.Name = "DiscreteReconDialog";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.Text = "Clinical Reconciliation";
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.DiscreteReconDialog_FormClosing);
			this.Load += new System.EventHandler(this.DiscreteReconDialog_Load);
			this.ultraExplorerBarContainerControl1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ultraTreeSelectedDocuments)).EndInit();
			this.ultraTabPageControl1.ResumeLayout(false);
			this.contextMenuStripViewOptions.ResumeLayout(false);
			this.panel1.ResumeLayout(false);
			this.panel1.PerformLayout();
			this.panelViewOkCancel.ResumeLayout(false);
			this.tblPanelViewOkCancel.ResumeLayout(false);
			this.ultraTabPageControl3.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ultraGridHistory)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ultraDockManager)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBarDocument)).EndInit();
			this.ultraExplorerBarDocument.ResumeLayout(false);
			this.tableLayoutPanel1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ultraTabControlView)).EndInit();
			this.ultraTabControlView.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ultraGridBagLayoutPanel1)).EndInit();
			this.ResumeLayout(false);

        }
        #endregion
        #endregion
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.ContextMenuStrip contextMenuStripViewOptions;
		private System.Windows.Forms.ToolStripMenuItem viewXMLToolStripMenuItem;
		/// <summary>
		/// AddNode and SetNodeForOtherPractice pick icons by index, so they rely on the order of
		/// these images.
		/// </summary>
		private System.Windows.Forms.ImageList imageListDocIcons;
		private System.Windows.Forms.Panel panelLoading;
		private Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar ultraExplorerBarDocument;
		private Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl ultraExplorerBarContainerControl1;
		/// <summary>
		/// The designer's tree in the Selected Documents group, filled by
		/// AddDocumentsToProcess(List).
		/// </summary>
		private Infragistics.Win.UltraWinTree.UltraTree ultraTreeSelectedDocuments;
		private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
		/// <summary>
		/// Tabs are indexed in designer order: 0 View, 1 Import, 2 Reconciliation History.
		/// </summary>
		private Infragistics.Win.UltraWinTabControl.UltraTabControl ultraTabControlView;
		private Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage ultraTabSharedControlsPage1;
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl1;
		private System.Windows.Forms.WebBrowser viewContentBrowser;
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl3;
		private Infragistics.Win.UltraWinGrid.UltraGrid ultraGridHistory;
		private Infragistics.Win.Misc.UltraGridBagLayoutPanel ultraGridBagLayoutPanel1;
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl2;
		/// <summary>
		/// The Load handler adds this control to the Import page at run time; the designer does not
		/// place it there.
		/// </summary>
		private Controls.MedicalInfoReconControl medReconControl;
		private System.Windows.Forms.Button btnFilter;
		private System.Windows.Forms.Button btnClearFilter;
		private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.Label lblFilterInfo;
		private System.Windows.Forms.ToolStripMenuItem printXMLToolStripMenuItem;
		private Infragistics.Win.UltraWinDock.UltraDockManager ultraDockManager;
		private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Panel panelViewOkCancel;
        private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.TableLayoutPanel tblPanelViewOkCancel;
		private Infragistics.Win.UltraWinDock.AutoHideControl _DiscreteReconDialogAutoHideControl;
		private Infragistics.Win.UltraWinDock.UnpinnedTabArea _DiscreteReconDialogUnpinnedTabAreaTop;
		private Infragistics.Win.UltraWinDock.UnpinnedTabArea _DiscreteReconDialogUnpinnedTabAreaBottom;
		private Infragistics.Win.UltraWinDock.UnpinnedTabArea _DiscreteReconDialogUnpinnedTabAreaLeft;
		private Infragistics.Win.UltraWinDock.UnpinnedTabArea _DiscreteReconDialogUnpinnedTabAreaRight;
    }
}
