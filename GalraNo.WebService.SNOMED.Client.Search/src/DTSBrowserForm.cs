/*
 * Shows a browser window for concept lookups. The window has a detail area with tabs for basic
 * info, hierarchy, roles and associations, plus four tool windows held by a docking manager:
 * search criteria, search results, concept tree and selected concepts. Events from the tool
 * windows flow into this form. Search results go to the results window, and a selected concept is
 * fetched through the server helper and shown by DisplayConcept, which also records it in a
 * navigation history and updates the toolbar. Concepts added to the selected list set an
 * unsaved-change flag, and closing asks for confirmation while the flag is set and then saves the
 * docking layout. The constructor must run InitializeComponent, InitializeObjects and
 * SetFormColors in that order, because the colours need the docking manager that InitializeObjects
 * creates.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using GalraNoSoftware.NGServer;
using GalraNo.Controls.Magic.Common;
using GalraNo.Controls.Magic.Docking;

using GalraNo.WebService.SNOMED.Client.Common;

using GalraNo.Controls;

/////
/// Description  : SNOMED SDMS Browser Form
namespace GalraNo.WebService.SNOMED.Client.Search
{
	/// <summary>
	/// Summary description for DTSBrowserForm.
	/// </summary>
	public class DTSBrowserForm : System.Windows.Forms.Form
	{
        #region Class Members

        /// <summary>
        /// The four tool-window forms. InitializeObjects creates them, wires their events to this
        /// form and wraps each one in a docking Content below.
        /// </summary>
        private DTSSearchCriteriaForm _searchCriteriaForm = null;
        private SearchResultsForm _searchResultsForm = null;
		private DTSNamespaceTreeForm _namespaceTreeForm = null;
        private SelectedConceptsForm _selectedConceptsForm = null;

        /// <summary>
        /// Content wrappers registered with _dockingManager. ShowContent takes one of these to
        /// reveal its tool window, and the toolbar buttons choose which one.
        /// </summary>
        private GalraNo.Controls.Magic.Docking.Content _searchResultsContent = null;
        private GalraNo.Controls.Magic.Docking.Content _searchCriteriaContent = null;
        private GalraNo.Controls.Magic.Docking.Content _namepaceTreeContent = null;
        private GalraNo.Controls.Magic.Docking.Content _selectedConceptsContent = null;
        /// <summary>
        /// Created in InitializeObjects. SetFormColors and OnClosing dereference it, so nothing
        /// that touches it may run before InitializeObjects.
        /// </summary>
        private GalraNo.Controls.Magic.Docking.DockingManager _dockingManager = null;

        /// <summary>
        /// Server helper that supplies the namespace list at start-up and every ConceptInfo fetched
        /// by namespace and concept id.
        /// </summary>
        private NGSServerHelper _ngssHelper = null;
        /// <summary>
        /// The list view that last opened the item context menu. OnListViewMouseUp sets it, and the
        /// Go To, Add, Copy and Select All handlers read it, because a menu click does not say
        /// which list it came from.
        /// </summary>
        private ListView _contextListViewObj = null;
        /// <summary>
        /// The concept now shown in the detail area. It is null before the first display, and
        /// DisplayConcept sets it to null when given no concept. The add, remove, refresh and
        /// history code all key off this reference.
        /// </summary>
        private GalraNo.WebService.SNOMED.Client.Common.ConceptInfo _currentConceptInfo = null;
        /// <summary>
        /// Navigation history of displayed concepts, oldest first. Entries are matched with
        /// ArrayList.Contains and IndexOf, so whether a re-fetched concept counts as the same entry
        /// depends on how ConceptInfo defines equality.
        /// </summary>
        private ArrayList _conceptHistoryArray = null;
        /// <summary>
        /// Receives exceptions caught by the event handlers, together with a message that describes
        /// the failed action.
        /// </summary>
        private GalraNo.WebService.SNOMED.Client.Common.ErrorHandler _errorHandler = null;
        /// <summary>
        /// Unsaved-change flag. User-driven adds and removes set it, Exit and Save clears it, and
        /// OnClosing reads it to decide whether to ask for confirmation.
        /// </summary>
        private bool _bModified = false;

        /// <summary>
        /// Root panel of the detail area. It fills the client area and later becomes the docking
        /// manager's inner control.
        /// </summary>
        private GalraNo.Controls.GradientPanel gradientPanel1;
        private GalraNo.Controls.GradientPanel _conceptInfoPanel;
        private System.Windows.Forms.TabControl _conceptTabControl;
        private System.Windows.Forms.TabPage _conceptBasicInfoTabPage;
        private System.Windows.Forms.TabPage _conceptTabPage;
        private System.Windows.Forms.TabPage _rolesTabPage;
        private System.Windows.Forms.TabPage _associationTabPage;
        private GalraNo.Controls.GradientLabel _conceptTitleLabel;
        private GalraNo.Controls.GradientPanel gradientPanel3;
        private System.Windows.Forms.Panel _subConceptPanel;
        private System.Windows.Forms.ListView _subConceptsListView;
        private GalraNo.Controls.GradientLabel gradientLabel5;
        private System.Windows.Forms.Splitter splitter1;
        private System.Windows.Forms.Panel _superConceptsPanel;
        private System.Windows.Forms.ListView _superConceptsListView;
        private GalraNo.Controls.GradientLabel gradientLabel4;
        private GalraNo.Controls.GradientPanel gradientPanel4;
        private System.Windows.Forms.Panel _propertiesPanel;
        private System.Windows.Forms.ListView _propertiesListView;
        private GalraNo.Controls.GradientLabel gradientLabel3;
        private System.Windows.Forms.Panel _synonymsPanel;
        private System.Windows.Forms.ListView _synonymsListView;
        private GalraNo.Controls.GradientLabel gradientLabel2;
        private System.Windows.Forms.Panel _preferredTermPanel;
        private System.Windows.Forms.TextBox _preferredTermTextbox;
        private GalraNo.Controls.GradientLabel gradientLabel1;
        private System.Windows.Forms.Panel _conceptBasicInfoPanel;
        private System.Windows.Forms.TextBox _idTextBox;
        private System.Windows.Forms.TextBox _codeTextBox;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox _namespaceTextBox;
        private System.Windows.Forms.Label label3;
        private GalraNo.Controls.GradientPanel gradientPanel5;
        private System.Windows.Forms.Panel _inverseRolesPanel;
        private System.Windows.Forms.ListView _inverseRolesListView;
        private GalraNo.Controls.GradientLabel gradientLabel7;
        private System.Windows.Forms.Panel _rolesPanel;
        private System.Windows.Forms.ListView _rolesListView;
        private GalraNo.Controls.GradientLabel gradientLabel6;
        private GalraNo.Controls.GradientPanel gradientPanel6;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.ListView _inverseAssociationsListView;
        private GalraNo.Controls.GradientLabel gradientLabel8;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.ListView _associationsListView;
        private GalraNo.Controls.GradientLabel gradientLabel9;
        private System.Windows.Forms.ColumnHeader columnHeader1;
        private System.Windows.Forms.ColumnHeader columnHeader2;
        private System.Windows.Forms.ColumnHeader columnHeader3;
        private System.Windows.Forms.ColumnHeader columnHeader4;
        private System.Windows.Forms.ColumnHeader columnHeader5;
        private System.Windows.Forms.ColumnHeader columnHeader6;
        private System.Windows.Forms.ColumnHeader columnHeader7;
        private System.Windows.Forms.ColumnHeader columnHeader8;
        private System.Windows.Forms.ColumnHeader columnHeader9;
        private System.Windows.Forms.Splitter splitter2;
        private System.Windows.Forms.Splitter splitter3;
        private System.Windows.Forms.Splitter splitter4;
        private System.Windows.Forms.ColumnHeader columnHeader10;
        private System.Windows.Forms.ColumnHeader columnHeader11;
        private System.Windows.Forms.ColumnHeader columnHeader12;
        /// <summary>
        /// Context menu shown for list-view items. OnListViewMouseUp decides which of its entries
        /// are visible before it opens.
        /// </summary>
        private System.Windows.Forms.ContextMenu _conceptItemContextMenu;
        private System.Windows.Forms.MenuItem _conceptCopyMenuItem;
        private System.Windows.Forms.MenuItem _conceptCopyValueMenuItem;
        private System.Windows.Forms.MenuItem _conceptCopyAllMenuItem;
        private System.Windows.Forms.MenuItem _conceptSelectAllMenuItem;
        private System.Windows.Forms.MenuItem _conceptGotoMenuItem;
        /// <summary>
        /// Separator that is shown and hidden together with the Go To and Add entries.
        /// </summary>
        private System.Windows.Forms.MenuItem menuItem6;
        private System.Windows.Forms.MenuItem menuItem7;
        private System.Windows.Forms.MenuItem _conceptAddMenuItem;
        private System.Windows.Forms.ImageList _mainImageList;
        private GalraNo.Controls.NGMenus _ngMenuControl;
        /// <summary>
        /// Drop-down menus of the back and forward buttons. The designer fills them with
        /// placeholder entries, and SetHistoryButtonContextMenus replaces those on the first
        /// history change.
        /// </summary>
        private System.Windows.Forms.ContextMenu _backConceptContextMenu;
        private System.Windows.Forms.ContextMenu _forwardConceptContextMenu;
        private System.Windows.Forms.MenuItem menuItem1;
        private System.Windows.Forms.MenuItem menuItem2;
        private System.Windows.Forms.MenuItem menuItem3;
        private System.Windows.Forms.MenuItem menuItem4;
        private System.Windows.Forms.MenuItem menuItem5;
        private System.Windows.Forms.MenuItem menuItem8;
        /// <summary>
        /// Icons for both toolbars; each button picks its icon by index.
        /// </summary>
        private System.Windows.Forms.ImageList _toolBarImageList;
        private System.Windows.Forms.MainMenu _mainMenu;
        private System.Windows.Forms.MenuItem menuItem9;
        private System.Windows.Forms.MenuItem _fileExitMenuItem;
        private System.Windows.Forms.MenuItem _fileExitSave;
        private System.Windows.Forms.Panel _mainToolBarPanel;
        private System.Windows.Forms.Panel panel4;
        private System.Windows.Forms.ToolBar toolBar2;
        private System.Windows.Forms.Panel panel5;
        private System.Windows.Forms.ToolBar toolBar1;
        /// <summary>
        /// These toolbar buttons are told apart by reference in OnMainToolbarButtonClick, which
        /// handles clicks from both toolbars.
        /// </summary>
        private System.Windows.Forms.ToolBarButton _backConceptTBButton;
        private System.Windows.Forms.ToolBarButton _fowardConceptTBButton;
        private System.Windows.Forms.ToolBarButton _searchConceptTBButton;
        private System.Windows.Forms.ToolBarButton _browserConceptTBButton;
        private System.Windows.Forms.ToolBarButton _resultsConceptTBButton;
        private System.Windows.Forms.ToolBarButton _templateConceptsTBButton;
        private System.Windows.Forms.ToolBarButton _addConceptTBButton;
        private System.Windows.Forms.ToolBarButton _removeConceptTBButton;
        private System.Windows.Forms.ToolBarButton _refreshConceptTBButton;
        /// <summary>
        /// The only button on the second toolbar. It routes to the same handler and ends in
        /// OnFileExitAndSave.
        /// </summary>
        private System.Windows.Forms.ToolBarButton _saveCloseTBButton;
        private System.Windows.Forms.MenuItem menuItem10;
        private System.Windows.Forms.MenuItem menuItem11;
        private System.Windows.Forms.ColumnHeader columnHeader13;
        private System.ComponentModel.IContainer components;

        #endregion

        #region Initialization, Dispose and Setup Methods
        
        #region Windows Form Designer generated code
        /// <summary>
        /// This method is required for Windows Forms designer support.
        /// Do not change the method contents inside the source code editor. The Forms designer might
        /// not be able to load this method if it was changed manually.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(DTSBrowserForm));
            this.gradientPanel1 = new GalraNo.Controls.GradientPanel();
            this._conceptInfoPanel = new GalraNo.Controls.GradientPanel();
            this._conceptTabControl = new System.Windows.Forms.TabControl();
            this._conceptBasicInfoTabPage = new System.Windows.Forms.TabPage();
            this.gradientPanel4 = new GalraNo.Controls.GradientPanel();
            this.splitter2 = new System.Windows.Forms.Splitter();
            this._propertiesPanel = new System.Windows.Forms.Panel();
            this._propertiesListView = new System.Windows.Forms.ListView();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
            this.gradientLabel3 = new GalraNo.Controls.GradientLabel();
            this._synonymsPanel = new System.Windows.Forms.Panel();
            this._synonymsListView = new System.Windows.Forms.ListView();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.gradientLabel2 = new GalraNo.Controls.GradientLabel();
            this._preferredTermPanel = new System.Windows.Forms.Panel();
            this._preferredTermTextbox = new System.Windows.Forms.TextBox();
            this.gradientLabel1 = new GalraNo.Controls.GradientLabel();
            this._conceptBasicInfoPanel = new System.Windows.Forms.Panel();
            this._idTextBox = new System.Windows.Forms.TextBox();
            this._codeTextBox = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this._namespaceTextBox = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this._conceptTabPage = new System.Windows.Forms.TabPage();
            this.gradientPanel3 = new GalraNo.Controls.GradientPanel();
            this._subConceptPanel = new System.Windows.Forms.Panel();
            this._subConceptsListView = new System.Windows.Forms.ListView();
            this.columnHeader5 = new System.Windows.Forms.ColumnHeader();
            this.gradientLabel5 = new GalraNo.Controls.GradientLabel();
            this.splitter1 = new System.Windows.Forms.Splitter();
            this._superConceptsPanel = new System.Windows.Forms.Panel();
            this._superConceptsListView = new System.Windows.Forms.ListView();
            this.columnHeader4 = new System.Windows.Forms.ColumnHeader();
            this.gradientLabel4 = new GalraNo.Controls.GradientLabel();
            this._rolesTabPage = new System.Windows.Forms.TabPage();
            this.gradientPanel5 = new GalraNo.Controls.GradientPanel();
            this.splitter3 = new System.Windows.Forms.Splitter();
            this._inverseRolesPanel = new System.Windows.Forms.Panel();
            this._inverseRolesListView = new System.Windows.Forms.ListView();
            this.columnHeader7 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader11 = new System.Windows.Forms.ColumnHeader();
            this.gradientLabel7 = new GalraNo.Controls.GradientLabel();
            this._rolesPanel = new System.Windows.Forms.Panel();
            this._rolesListView = new System.Windows.Forms.ListView();
            this.columnHeader6 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader10 = new System.Windows.Forms.ColumnHeader();
            this.gradientLabel6 = new GalraNo.Controls.GradientLabel();
            this._associationTabPage = new System.Windows.Forms.TabPage();
            this.gradientPanel6 = new GalraNo.Controls.GradientPanel();
            this.splitter4 = new System.Windows.Forms.Splitter();
            this.panel1 = new System.Windows.Forms.Panel();
            this._inverseAssociationsListView = new System.Windows.Forms.ListView();
            this.columnHeader9 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader13 = new System.Windows.Forms.ColumnHeader();
            this.gradientLabel8 = new GalraNo.Controls.GradientLabel();
            this.panel2 = new System.Windows.Forms.Panel();
            this._associationsListView = new System.Windows.Forms.ListView();
            this.columnHeader8 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader12 = new System.Windows.Forms.ColumnHeader();
            this.gradientLabel9 = new GalraNo.Controls.GradientLabel();
            this._mainImageList = new System.Windows.Forms.ImageList(this.components);
            this._conceptTitleLabel = new GalraNo.Controls.GradientLabel();
            this._backConceptContextMenu = new System.Windows.Forms.ContextMenu();
            this.menuItem1 = new System.Windows.Forms.MenuItem();
            this.menuItem2 = new System.Windows.Forms.MenuItem();
            this.menuItem3 = new System.Windows.Forms.MenuItem();
            this._forwardConceptContextMenu = new System.Windows.Forms.ContextMenu();
            this.menuItem4 = new System.Windows.Forms.MenuItem();
            this.menuItem5 = new System.Windows.Forms.MenuItem();
            this.menuItem8 = new System.Windows.Forms.MenuItem();
            this._toolBarImageList = new System.Windows.Forms.ImageList(this.components);
            this._conceptItemContextMenu = new System.Windows.Forms.ContextMenu();
            this._conceptGotoMenuItem = new System.Windows.Forms.MenuItem();
            this._conceptAddMenuItem = new System.Windows.Forms.MenuItem();
            this.menuItem6 = new System.Windows.Forms.MenuItem();
            this._conceptCopyMenuItem = new System.Windows.Forms.MenuItem();
            this._conceptCopyValueMenuItem = new System.Windows.Forms.MenuItem();
            this._conceptCopyAllMenuItem = new System.Windows.Forms.MenuItem();
            this.menuItem7 = new System.Windows.Forms.MenuItem();
            this._conceptSelectAllMenuItem = new System.Windows.Forms.MenuItem();
            this._ngMenuControl = new GalraNo.Controls.NGMenus(this.components);
            this._mainMenu = new System.Windows.Forms.MainMenu();
            this.menuItem9 = new System.Windows.Forms.MenuItem();
            this._fileExitSave = new System.Windows.Forms.MenuItem();
            this._fileExitMenuItem = new System.Windows.Forms.MenuItem();
            this.menuItem10 = new System.Windows.Forms.MenuItem();
            this.menuItem11 = new System.Windows.Forms.MenuItem();
            this._mainToolBarPanel = new System.Windows.Forms.Panel();
            this.panel5 = new System.Windows.Forms.Panel();
            this.toolBar1 = new System.Windows.Forms.ToolBar();
            this._backConceptTBButton = new System.Windows.Forms.ToolBarButton();
            this._fowardConceptTBButton = new System.Windows.Forms.ToolBarButton();
            this._searchConceptTBButton = new System.Windows.Forms.ToolBarButton();
            this._browserConceptTBButton = new System.Windows.Forms.ToolBarButton();
            this._resultsConceptTBButton = new System.Windows.Forms.ToolBarButton();
            this._templateConceptsTBButton = new System.Windows.Forms.ToolBarButton();
            this._addConceptTBButton = new System.Windows.Forms.ToolBarButton();
            this._removeConceptTBButton = new System.Windows.Forms.ToolBarButton();
            this._refreshConceptTBButton = new System.Windows.Forms.ToolBarButton();
            this.panel4 = new System.Windows.Forms.Panel();
            this.toolBar2 = new System.Windows.Forms.ToolBar();
            this._saveCloseTBButton = new System.Windows.Forms.ToolBarButton();
            this.gradientPanel1.SuspendLayout();
            this._conceptInfoPanel.SuspendLayout();
            this._conceptTabControl.SuspendLayout();
            this._conceptBasicInfoTabPage.SuspendLayout();
            this.gradientPanel4.SuspendLayout();
            this._propertiesPanel.SuspendLayout();
            this._synonymsPanel.SuspendLayout();
            this._preferredTermPanel.SuspendLayout();
            this._conceptBasicInfoPanel.SuspendLayout();
            this._conceptTabPage.SuspendLayout();
            this.gradientPanel3.SuspendLayout();
            this._subConceptPanel.SuspendLayout();
            this._superConceptsPanel.SuspendLayout();
            this._rolesTabPage.SuspendLayout();
            this.gradientPanel5.SuspendLayout();
            this._inverseRolesPanel.SuspendLayout();
            this._rolesPanel.SuspendLayout();
            this._associationTabPage.SuspendLayout();
            this.gradientPanel6.SuspendLayout();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            this._mainToolBarPanel.SuspendLayout();
            this.panel5.SuspendLayout();
            this.panel4.SuspendLayout();
            this.SuspendLayout();
            // 
            // gradientPanel1
            // 
            this.gradientPanel1.ColorBegin = System.Drawing.SystemColors.Control;
            this.gradientPanel1.ColorEnd = System.Drawing.SystemColors.Control;
            this.gradientPanel1.Controls.Add(this._conceptInfoPanel);
            this.gradientPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gradientPanel1.DockPadding.All = 5;
            this.gradientPanel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.gradientPanel1.Location = new System.Drawing.Point(0, 32);
            this.gradientPanel1.MatchParentSize = false;
            this.gradientPanel1.Name = "gradientPanel1";
            this.gradientPanel1.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientPanel1.NGBorderWidth = 1;
            this.gradientPanel1.RoundedEdgeRadius = 0;
            this.gradientPanel1.Size = new System.Drawing.Size(800, 582);
            this.gradientPanel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.TabIndex = 0;
            // 
            // _conceptInfoPanel
            // 
            this._conceptInfoPanel.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this._conceptInfoPanel.ColorBegin = System.Drawing.SystemColors.InactiveCaptionText;
            this._conceptInfoPanel.ColorEnd = System.Drawing.SystemColors.InactiveCaption;
            this._conceptInfoPanel.Controls.Add(this._conceptTabControl);
            this._conceptInfoPanel.Controls.Add(this._conceptTitleLabel);
            this._conceptInfoPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this._conceptInfoPanel.DockPadding.All = 5;
            this._conceptInfoPanel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this._conceptInfoPanel.Location = new System.Drawing.Point(5, 5);
            this._conceptInfoPanel.MatchParentSize = false;
            this._conceptInfoPanel.Name = "_conceptInfoPanel";
            this._conceptInfoPanel.NGBorderBeginColor = System.Drawing.Color.Black;
            this._conceptInfoPanel.NGBorderWidth = 1;
            this._conceptInfoPanel.RoundedEdgeRadius = 0;
            this._conceptInfoPanel.Size = new System.Drawing.Size(790, 572);
            this._conceptInfoPanel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._conceptInfoPanel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._conceptInfoPanel.TabIndex = 0;
            // 
            // _conceptTabControl
            // 
            this._conceptTabControl.Controls.Add(this._conceptBasicInfoTabPage);
            this._conceptTabControl.Controls.Add(this._conceptTabPage);
            this._conceptTabControl.Controls.Add(this._rolesTabPage);
            this._conceptTabControl.Controls.Add(this._associationTabPage);
            this._conceptTabControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this._conceptTabControl.ImageList = this._mainImageList;
            this._conceptTabControl.Location = new System.Drawing.Point(5, 40);
            this._conceptTabControl.Name = "_conceptTabControl";
            this._conceptTabControl.SelectedIndex = 0;
            this._conceptTabControl.Size = new System.Drawing.Size(780, 527);
            this._conceptTabControl.TabIndex = 26;
            // 
            // _conceptBasicInfoTabPage
            // 
            this._conceptBasicInfoTabPage.BackColor = System.Drawing.Color.LightSeaGreen;
            this._conceptBasicInfoTabPage.Controls.Add(this.gradientPanel4);
            this._conceptBasicInfoTabPage.ImageIndex = 11;
            this._conceptBasicInfoTabPage.Location = new System.Drawing.Point(4, 23);
            this._conceptBasicInfoTabPage.Name = "_conceptBasicInfoTabPage";
            this._conceptBasicInfoTabPage.Size = new System.Drawing.Size(772, 500);
            this._conceptBasicInfoTabPage.TabIndex = 0;
            this._conceptBasicInfoTabPage.Text = "Basic Info";
            // 
            // gradientPanel4
            // 
            this.gradientPanel4.ColorBegin = System.Drawing.Color.DarkSlateGray;
            this.gradientPanel4.ColorEnd = System.Drawing.SystemColors.Control;
            this.gradientPanel4.Controls.Add(this.splitter2);
            this.gradientPanel4.Controls.Add(this._propertiesPanel);
            this.gradientPanel4.Controls.Add(this._synonymsPanel);
            this.gradientPanel4.Controls.Add(this._preferredTermPanel);
            this.gradientPanel4.Controls.Add(this._conceptBasicInfoPanel);
            this.gradientPanel4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gradientPanel4.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.gradientPanel4.Location = new System.Drawing.Point(0, 0);
            this.gradientPanel4.MatchParentSize = false;
            this.gradientPanel4.Name = "gradientPanel4";
            this.gradientPanel4.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientPanel4.NGBorderWidth = 1;
            this.gradientPanel4.RoundedEdgeRadius = 0;
            this.gradientPanel4.Size = new System.Drawing.Size(772, 500);
            this.gradientPanel4.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel4.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel4.TabIndex = 18;
            // 
            // splitter2
            // 
            this.splitter2.BackColor = System.Drawing.SystemColors.ControlText;
            this.splitter2.Dock = System.Windows.Forms.DockStyle.Top;
            this.splitter2.Location = new System.Drawing.Point(0, 184);
            this.splitter2.MinExtra = 100;
            this.splitter2.MinSize = 80;
            this.splitter2.Name = "splitter2";
            this.splitter2.Size = new System.Drawing.Size(772, 3);
            this.splitter2.TabIndex = 22;
            this.splitter2.TabStop = false;
            // 
            // _propertiesPanel
            // 
            this._propertiesPanel.BackColor = System.Drawing.Color.Transparent;
            this._propertiesPanel.Controls.Add(this._propertiesListView);
            this._propertiesPanel.Controls.Add(this.gradientLabel3);
            this._propertiesPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this._propertiesPanel.DockPadding.Top = 5;
            this._propertiesPanel.Location = new System.Drawing.Point(0, 184);
            this._propertiesPanel.Name = "_propertiesPanel";
            this._propertiesPanel.Size = new System.Drawing.Size(772, 316);
            this._propertiesPanel.TabIndex = 21;
            // 
            // _propertiesListView
            // 
            this._propertiesListView.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
                | System.Windows.Forms.AnchorStyles.Left) 
                | System.Windows.Forms.AnchorStyles.Right));
            this._propertiesListView.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this._propertiesListView.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this._propertiesListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                                   this.columnHeader2,
                                                                                                   this.columnHeader3});
            this._propertiesListView.FullRowSelect = true;
            this._propertiesListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this._propertiesListView.Location = new System.Drawing.Point(14, 29);
            this._propertiesListView.Name = "_propertiesListView";
            this._propertiesListView.Size = new System.Drawing.Size(744, 288);
            this._propertiesListView.TabIndex = 11;
            this._propertiesListView.View = System.Windows.Forms.View.Details;
            this._propertiesListView.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnListViewMouseUp);
            // 
            // columnHeader2
            // 
            this.columnHeader2.Text = "Name";
            this.columnHeader2.Width = 200;
            // 
            // columnHeader3
            // 
            this.columnHeader3.Text = "Value";
            this.columnHeader3.Width = 400;
            // 
            // gradientLabel3
            // 
            this.gradientLabel3.BackColor = System.Drawing.Color.Transparent;
            this.gradientLabel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.gradientLabel3.ColorBegin = System.Drawing.SystemColors.InactiveCaptionText;
            this.gradientLabel3.ColorEnd = System.Drawing.SystemColors.InactiveCaption;
            this.gradientLabel3.Dock = System.Windows.Forms.DockStyle.Top;
            this.gradientLabel3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.gradientLabel3.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
            this.gradientLabel3.Location = new System.Drawing.Point(0, 5);
            this.gradientLabel3.MatchParentSize = false;
            this.gradientLabel3.Name = "gradientLabel3";
            this.gradientLabel3.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientLabel3.NGBorderWidth = 1;
            this.gradientLabel3.RoundedEdgeRadius = 0;
            this.gradientLabel3.Size = new System.Drawing.Size(772, 16);
            this.gradientLabel3.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel3.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel3.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.Corner_BL_To_TR;
            this.gradientLabel3.TabIndex = 10;
            this.gradientLabel3.Text = "Properties";
            this.gradientLabel3.WordWrap = true;
            // 
            // _synonymsPanel
            // 
            this._synonymsPanel.BackColor = System.Drawing.Color.Transparent;
            this._synonymsPanel.Controls.Add(this._synonymsListView);
            this._synonymsPanel.Controls.Add(this.gradientLabel2);
            this._synonymsPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this._synonymsPanel.Location = new System.Drawing.Point(0, 108);
            this._synonymsPanel.Name = "_synonymsPanel";
            this._synonymsPanel.Size = new System.Drawing.Size(772, 76);
            this._synonymsPanel.TabIndex = 20;
            // 
            // _synonymsListView
            // 
            this._synonymsListView.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
                | System.Windows.Forms.AnchorStyles.Left) 
                | System.Windows.Forms.AnchorStyles.Right));
            this._synonymsListView.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this._synonymsListView.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this._synonymsListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                                this.columnHeader1});
            this._synonymsListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this._synonymsListView.Location = new System.Drawing.Point(14, 24);
            this._synonymsListView.Name = "_synonymsListView";
            this._synonymsListView.Size = new System.Drawing.Size(744, 42);
            this._synonymsListView.TabIndex = 12;
            this._synonymsListView.View = System.Windows.Forms.View.Details;
            this._synonymsListView.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnListViewMouseUp);
            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "Name";
            this.columnHeader1.Width = 500;
            // 
            // gradientLabel2
            // 
            this.gradientLabel2.BackColor = System.Drawing.Color.Transparent;
            this.gradientLabel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.gradientLabel2.ColorBegin = System.Drawing.SystemColors.InactiveCaptionText;
            this.gradientLabel2.ColorEnd = System.Drawing.SystemColors.InactiveCaption;
            this.gradientLabel2.Dock = System.Windows.Forms.DockStyle.Top;
            this.gradientLabel2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.gradientLabel2.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
            this.gradientLabel2.Location = new System.Drawing.Point(0, 0);
            this.gradientLabel2.MatchParentSize = false;
            this.gradientLabel2.Name = "gradientLabel2";
            this.gradientLabel2.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientLabel2.NGBorderWidth = 1;
            this.gradientLabel2.RoundedEdgeRadius = 0;
            this.gradientLabel2.Size = new System.Drawing.Size(772, 16);
            this.gradientLabel2.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel2.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel2.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.Corner_BL_To_TR;
            this.gradientLabel2.TabIndex = 9;
            this.gradientLabel2.Text = "Synonyms";
            this.gradientLabel2.WordWrap = true;
            // 
            // _preferredTermPanel
            // 
            this._preferredTermPanel.BackColor = System.Drawing.Color.Transparent;
            this._preferredTermPanel.Controls.Add(this._preferredTermTextbox);
            this._preferredTermPanel.Controls.Add(this.gradientLabel1);
            this._preferredTermPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this._preferredTermPanel.Location = new System.Drawing.Point(0, 56);
            this._preferredTermPanel.Name = "_preferredTermPanel";
            this._preferredTermPanel.Size = new System.Drawing.Size(772, 52);
            this._preferredTermPanel.TabIndex = 19;
            // 
            // _preferredTermTextbox
            // 
            this._preferredTermTextbox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
                | System.Windows.Forms.AnchorStyles.Right));
            this._preferredTermTextbox.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this._preferredTermTextbox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this._preferredTermTextbox.Location = new System.Drawing.Point(16, 24);
            this._preferredTermTextbox.Name = "_preferredTermTextbox";
            this._preferredTermTextbox.ReadOnly = true;
            this._preferredTermTextbox.Size = new System.Drawing.Size(744, 13);
            this._preferredTermTextbox.TabIndex = 8;
            this._preferredTermTextbox.Text = "";
            // 
            // gradientLabel1
            // 
            this.gradientLabel1.BackColor = System.Drawing.Color.Transparent;
            this.gradientLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.gradientLabel1.ColorBegin = System.Drawing.SystemColors.InactiveCaptionText;
            this.gradientLabel1.ColorEnd = System.Drawing.SystemColors.InactiveCaption;
            this.gradientLabel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.gradientLabel1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.gradientLabel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
            this.gradientLabel1.Location = new System.Drawing.Point(0, 0);
            this.gradientLabel1.MatchParentSize = false;
            this.gradientLabel1.Name = "gradientLabel1";
            this.gradientLabel1.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientLabel1.NGBorderWidth = 1;
            this.gradientLabel1.RoundedEdgeRadius = 0;
            this.gradientLabel1.Size = new System.Drawing.Size(772, 16);
            this.gradientLabel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel1.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.Corner_BL_To_TR;
            this.gradientLabel1.TabIndex = 7;
            this.gradientLabel1.Text = "Preferred Term";
            this.gradientLabel1.WordWrap = true;
            // 
            // _conceptBasicInfoPanel
            // 
            this._conceptBasicInfoPanel.BackColor = System.Drawing.Color.Transparent;
            this._conceptBasicInfoPanel.Controls.Add(this._idTextBox);
            this._conceptBasicInfoPanel.Controls.Add(this._codeTextBox);
            this._conceptBasicInfoPanel.Controls.Add(this.label2);
            this._conceptBasicInfoPanel.Controls.Add(this.label4);
            this._conceptBasicInfoPanel.Controls.Add(this._namespaceTextBox);
            this._conceptBasicInfoPanel.Controls.Add(this.label3);
            this._conceptBasicInfoPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this._conceptBasicInfoPanel.Location = new System.Drawing.Point(0, 0);
            this._conceptBasicInfoPanel.Name = "_conceptBasicInfoPanel";
            this._conceptBasicInfoPanel.Size = new System.Drawing.Size(772, 56);
            this._conceptBasicInfoPanel.TabIndex = 18;
            // 
            // _idTextBox
            // 
            this._idTextBox.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this._idTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this._idTextBox.Location = new System.Drawing.Point(96, 24);
            this._idTextBox.Name = "_idTextBox";
            this._idTextBox.ReadOnly = true;
            this._idTextBox.TabIndex = 3;
            this._idTextBox.Text = "";
            // 
            // _codeTextBox
            // 
            this._codeTextBox.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this._codeTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this._codeTextBox.Location = new System.Drawing.Point(96, 8);
            this._codeTextBox.Name = "_codeTextBox";
            this._codeTextBox.ReadOnly = true;
            this._codeTextBox.TabIndex = 1;
            this._codeTextBox.Text = "";
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.Location = new System.Drawing.Point(16, 8);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(72, 16);
            this.label2.TabIndex = 2;
            this.label2.Text = "Code:";
            // 
            // label4
            // 
            this.label4.BackColor = System.Drawing.Color.Transparent;
            this.label4.Location = new System.Drawing.Point(16, 40);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(72, 16);
            this.label4.TabIndex = 6;
            this.label4.Text = "Namespace:";
            // 
            // _namespaceTextBox
            // 
            this._namespaceTextBox.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this._namespaceTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this._namespaceTextBox.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this._namespaceTextBox.Location = new System.Drawing.Point(96, 40);
            this._namespaceTextBox.Name = "_namespaceTextBox";
            this._namespaceTextBox.ReadOnly = true;
            this._namespaceTextBox.Size = new System.Drawing.Size(192, 13);
            this._namespaceTextBox.TabIndex = 5;
            this._namespaceTextBox.Text = "";
            // 
            // label3
            // 
            this.label3.BackColor = System.Drawing.Color.Transparent;
            this.label3.Location = new System.Drawing.Point(16, 24);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(72, 16);
            this.label3.TabIndex = 4;
            this.label3.Text = "Id:";
            // 
            // _conceptTabPage
            // 
            this._conceptTabPage.BackColor = System.Drawing.Color.YellowGreen;
            this._conceptTabPage.Controls.Add(this.gradientPanel3);
            this._conceptTabPage.ImageIndex = 9;
            this._conceptTabPage.Location = new System.Drawing.Point(4, 23);
            this._conceptTabPage.Name = "_conceptTabPage";
            this._conceptTabPage.Size = new System.Drawing.Size(772, 500);
            this._conceptTabPage.TabIndex = 1;
            this._conceptTabPage.Text = "Hierarchy";
            // 
            // gradientPanel3
            // 
            this.gradientPanel3.ColorBegin = System.Drawing.Color.Brown;
            this.gradientPanel3.ColorEnd = System.Drawing.Color.Brown;
            this.gradientPanel3.Controls.Add(this._subConceptPanel);
            this.gradientPanel3.Controls.Add(this.splitter1);
            this.gradientPanel3.Controls.Add(this._superConceptsPanel);
            this.gradientPanel3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gradientPanel3.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.gradientPanel3.Location = new System.Drawing.Point(0, 0);
            this.gradientPanel3.MatchParentSize = false;
            this.gradientPanel3.Name = "gradientPanel3";
            this.gradientPanel3.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientPanel3.NGBorderWidth = 1;
            this.gradientPanel3.RoundedEdgeRadius = 0;
            this.gradientPanel3.Size = new System.Drawing.Size(772, 500);
            this.gradientPanel3.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel3.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel3.TabIndex = 25;
            // 
            // _subConceptPanel
            // 
            this._subConceptPanel.BackColor = System.Drawing.Color.Transparent;
            this._subConceptPanel.Controls.Add(this._subConceptsListView);
            this._subConceptPanel.Controls.Add(this.gradientLabel5);
            this._subConceptPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this._subConceptPanel.DockPadding.Top = 2;
            this._subConceptPanel.Location = new System.Drawing.Point(0, 187);
            this._subConceptPanel.Name = "_subConceptPanel";
            this._subConceptPanel.Size = new System.Drawing.Size(772, 313);
            this._subConceptPanel.TabIndex = 27;
            // 
            // _subConceptsListView
            // 
            this._subConceptsListView.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
                | System.Windows.Forms.AnchorStyles.Left) 
                | System.Windows.Forms.AnchorStyles.Right));
            this._subConceptsListView.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this._subConceptsListView.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this._subConceptsListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                                    this.columnHeader5});
            this._subConceptsListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this._subConceptsListView.Location = new System.Drawing.Point(13, 32);
            this._subConceptsListView.Name = "_subConceptsListView";
            this._subConceptsListView.Size = new System.Drawing.Size(746, 268);
            this._subConceptsListView.TabIndex = 12;
            this._subConceptsListView.View = System.Windows.Forms.View.Details;
            this._subConceptsListView.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnListViewMouseUp);
            // 
            // columnHeader5
            // 
            this.columnHeader5.Text = "Name";
            this.columnHeader5.Width = 600;
            // 
            // gradientLabel5
            // 
            this.gradientLabel5.BackColor = System.Drawing.Color.Transparent;
            this.gradientLabel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.gradientLabel5.ColorBegin = System.Drawing.SystemColors.InactiveCaptionText;
            this.gradientLabel5.ColorEnd = System.Drawing.SystemColors.InactiveCaption;
            this.gradientLabel5.Dock = System.Windows.Forms.DockStyle.Top;
            this.gradientLabel5.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.gradientLabel5.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
            this.gradientLabel5.Location = new System.Drawing.Point(0, 2);
            this.gradientLabel5.MatchParentSize = false;
            this.gradientLabel5.Name = "gradientLabel5";
            this.gradientLabel5.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientLabel5.NGBorderWidth = 1;
            this.gradientLabel5.RoundedEdgeRadius = 0;
            this.gradientLabel5.Size = new System.Drawing.Size(772, 16);
            this.gradientLabel5.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel5.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel5.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.Corner_BL_To_TR;
            this.gradientLabel5.TabIndex = 7;
            this.gradientLabel5.Text = "Subconcepts";
            this.gradientLabel5.WordWrap = true;
            // 
            // splitter1
            // 
            this.splitter1.BackColor = System.Drawing.SystemColors.ControlText;
            this.splitter1.Dock = System.Windows.Forms.DockStyle.Top;
            this.splitter1.Location = new System.Drawing.Point(0, 184);
            this.splitter1.MinExtra = 90;
            this.splitter1.MinSize = 90;
            this.splitter1.Name = "splitter1";
            this.splitter1.Size = new System.Drawing.Size(772, 3);
            this.splitter1.TabIndex = 25;
            this.splitter1.TabStop = false;
            // 
            // _superConceptsPanel
            // 
            this._superConceptsPanel.BackColor = System.Drawing.Color.Transparent;
            this._superConceptsPanel.Controls.Add(this._superConceptsListView);
            this._superConceptsPanel.Controls.Add(this.gradientLabel4);
            this._superConceptsPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this._superConceptsPanel.DockPadding.Top = 3;
            this._superConceptsPanel.Location = new System.Drawing.Point(0, 0);
            this._superConceptsPanel.Name = "_superConceptsPanel";
            this._superConceptsPanel.Size = new System.Drawing.Size(772, 184);
            this._superConceptsPanel.TabIndex = 26;
            // 
            // _superConceptsListView
            // 
            this._superConceptsListView.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
                | System.Windows.Forms.AnchorStyles.Left) 
                | System.Windows.Forms.AnchorStyles.Right));
            this._superConceptsListView.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this._superConceptsListView.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this._superConceptsListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                                     this.columnHeader4});
            this._superConceptsListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this._superConceptsListView.Location = new System.Drawing.Point(13, 33);
            this._superConceptsListView.Name = "_superConceptsListView";
            this._superConceptsListView.Size = new System.Drawing.Size(746, 135);
            this._superConceptsListView.TabIndex = 12;
            this._superConceptsListView.View = System.Windows.Forms.View.Details;
            this._superConceptsListView.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnListViewMouseUp);
            // 
            // columnHeader4
            // 
            this.columnHeader4.Text = "Name";
            this.columnHeader4.Width = 600;
            // 
            // gradientLabel4
            // 
            this.gradientLabel4.BackColor = System.Drawing.Color.Transparent;
            this.gradientLabel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.gradientLabel4.ColorBegin = System.Drawing.SystemColors.InactiveCaptionText;
            this.gradientLabel4.ColorEnd = System.Drawing.SystemColors.InactiveCaption;
            this.gradientLabel4.Dock = System.Windows.Forms.DockStyle.Top;
            this.gradientLabel4.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.gradientLabel4.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
            this.gradientLabel4.Location = new System.Drawing.Point(0, 3);
            this.gradientLabel4.MatchParentSize = false;
            this.gradientLabel4.Name = "gradientLabel4";
            this.gradientLabel4.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientLabel4.NGBorderWidth = 1;
            this.gradientLabel4.RoundedEdgeRadius = 0;
            this.gradientLabel4.Size = new System.Drawing.Size(772, 16);
            this.gradientLabel4.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel4.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel4.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.Corner_BL_To_TR;
            this.gradientLabel4.TabIndex = 7;
            this.gradientLabel4.Text = "Superconcepts";
            this.gradientLabel4.WordWrap = true;
            // 
            // _rolesTabPage
            // 
            this._rolesTabPage.Controls.Add(this.gradientPanel5);
            this._rolesTabPage.Location = new System.Drawing.Point(4, 23);
            this._rolesTabPage.Name = "_rolesTabPage";
            this._rolesTabPage.Size = new System.Drawing.Size(772, 500);
            this._rolesTabPage.TabIndex = 2;
            this._rolesTabPage.Text = "Roles";
            // 
            // gradientPanel5
            // 
            this.gradientPanel5.ColorBegin = System.Drawing.Color.DarkSlateGray;
            this.gradientPanel5.ColorEnd = System.Drawing.SystemColors.Control;
            this.gradientPanel5.Controls.Add(this.splitter3);
            this.gradientPanel5.Controls.Add(this._inverseRolesPanel);
            this.gradientPanel5.Controls.Add(this._rolesPanel);
            this.gradientPanel5.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gradientPanel5.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.gradientPanel5.Location = new System.Drawing.Point(0, 0);
            this.gradientPanel5.MatchParentSize = false;
            this.gradientPanel5.Name = "gradientPanel5";
            this.gradientPanel5.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientPanel5.NGBorderWidth = 1;
            this.gradientPanel5.RoundedEdgeRadius = 0;
            this.gradientPanel5.Size = new System.Drawing.Size(772, 500);
            this.gradientPanel5.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel5.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel5.TabIndex = 28;
            // 
            // splitter3
            // 
            this.splitter3.BackColor = System.Drawing.SystemColors.ControlText;
            this.splitter3.Dock = System.Windows.Forms.DockStyle.Top;
            this.splitter3.Location = new System.Drawing.Point(0, 192);
            this.splitter3.MinExtra = 100;
            this.splitter3.MinSize = 100;
            this.splitter3.Name = "splitter3";
            this.splitter3.Size = new System.Drawing.Size(772, 3);
            this.splitter3.TabIndex = 30;
            this.splitter3.TabStop = false;
            // 
            // _inverseRolesPanel
            // 
            this._inverseRolesPanel.BackColor = System.Drawing.Color.Transparent;
            this._inverseRolesPanel.Controls.Add(this._inverseRolesListView);
            this._inverseRolesPanel.Controls.Add(this.gradientLabel7);
            this._inverseRolesPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this._inverseRolesPanel.DockPadding.Top = 5;
            this._inverseRolesPanel.Location = new System.Drawing.Point(0, 192);
            this._inverseRolesPanel.Name = "_inverseRolesPanel";
            this._inverseRolesPanel.Size = new System.Drawing.Size(772, 308);
            this._inverseRolesPanel.TabIndex = 29;
            // 
            // _inverseRolesListView
            // 
            this._inverseRolesListView.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
                | System.Windows.Forms.AnchorStyles.Left) 
                | System.Windows.Forms.AnchorStyles.Right));
            this._inverseRolesListView.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this._inverseRolesListView.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this._inverseRolesListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                                     this.columnHeader7,
                                                                                                     this.columnHeader11});
            this._inverseRolesListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this._inverseRolesListView.Location = new System.Drawing.Point(18, 29);
            this._inverseRolesListView.Name = "_inverseRolesListView";
            this._inverseRolesListView.Size = new System.Drawing.Size(736, 378);
            this._inverseRolesListView.TabIndex = 12;
            this._inverseRolesListView.View = System.Windows.Forms.View.Details;
            this._inverseRolesListView.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnListViewMouseUp);
            // 
            // columnHeader7
            // 
            this.columnHeader7.Text = "Name";
            this.columnHeader7.Width = 300;
            // 
            // columnHeader11
            // 
            this.columnHeader11.Width = 300;
            // 
            // gradientLabel7
            // 
            this.gradientLabel7.BackColor = System.Drawing.Color.Transparent;
            this.gradientLabel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.gradientLabel7.ColorBegin = System.Drawing.SystemColors.InactiveCaptionText;
            this.gradientLabel7.ColorEnd = System.Drawing.SystemColors.InactiveCaption;
            this.gradientLabel7.Dock = System.Windows.Forms.DockStyle.Top;
            this.gradientLabel7.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.gradientLabel7.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
            this.gradientLabel7.Location = new System.Drawing.Point(0, 5);
            this.gradientLabel7.MatchParentSize = false;
            this.gradientLabel7.Name = "gradientLabel7";
            this.gradientLabel7.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientLabel7.NGBorderWidth = 1;
            this.gradientLabel7.RoundedEdgeRadius = 0;
            this.gradientLabel7.Size = new System.Drawing.Size(772, 16);
            this.gradientLabel7.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel7.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel7.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.Corner_BL_To_TR;
            this.gradientLabel7.TabIndex = 7;
            this.gradientLabel7.Text = "Inverse Roles";
            this.gradientLabel7.WordWrap = true;
            // 
            // _rolesPanel
            // 
            this._rolesPanel.BackColor = System.Drawing.Color.Transparent;
            this._rolesPanel.Controls.Add(this._rolesListView);
            this._rolesPanel.Controls.Add(this.gradientLabel6);
            this._rolesPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this._rolesPanel.DockPadding.Top = 3;
            this._rolesPanel.Location = new System.Drawing.Point(0, 0);
            this._rolesPanel.Name = "_rolesPanel";
            this._rolesPanel.Size = new System.Drawing.Size(772, 192);
            this._rolesPanel.TabIndex = 28;
            // 
            // _rolesListView
            // 
            this._rolesListView.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
                | System.Windows.Forms.AnchorStyles.Left) 
                | System.Windows.Forms.AnchorStyles.Right));
            this._rolesListView.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this._rolesListView.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this._rolesListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                              this.columnHeader6,
                                                                                              this.columnHeader10});
            this._rolesListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this._rolesListView.Location = new System.Drawing.Point(18, 35);
            this._rolesListView.Name = "_rolesListView";
            this._rolesListView.Size = new System.Drawing.Size(736, 149);
            this._rolesListView.TabIndex = 12;
            this._rolesListView.View = System.Windows.Forms.View.Details;
            this._rolesListView.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnListViewMouseUp);
            // 
            // columnHeader6
            // 
            this.columnHeader6.Text = "Name";
            this.columnHeader6.Width = 300;
            // 
            // columnHeader10
            // 
            this.columnHeader10.Width = 300;
            // 
            // gradientLabel6
            // 
            this.gradientLabel6.BackColor = System.Drawing.Color.Transparent;
            this.gradientLabel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.gradientLabel6.ColorBegin = System.Drawing.SystemColors.InactiveCaptionText;
            this.gradientLabel6.ColorEnd = System.Drawing.SystemColors.InactiveCaption;
            this.gradientLabel6.Dock = System.Windows.Forms.DockStyle.Top;
            this.gradientLabel6.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.gradientLabel6.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
            this.gradientLabel6.Location = new System.Drawing.Point(0, 3);
            this.gradientLabel6.MatchParentSize = false;
            this.gradientLabel6.Name = "gradientLabel6";
            this.gradientLabel6.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientLabel6.NGBorderWidth = 1;
            this.gradientLabel6.RoundedEdgeRadius = 0;
            this.gradientLabel6.Size = new System.Drawing.Size(772, 16);
            this.gradientLabel6.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel6.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel6.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.Corner_BL_To_TR;
            this.gradientLabel6.TabIndex = 7;
            this.gradientLabel6.Text = "Roles";
            this.gradientLabel6.WordWrap = true;
            // 
            // _associationTabPage
            // 
            this._associationTabPage.Controls.Add(this.gradientPanel6);
            this._associationTabPage.Location = new System.Drawing.Point(4, 23);
            this._associationTabPage.Name = "_associationTabPage";
            this._associationTabPage.Size = new System.Drawing.Size(772, 500);
            this._associationTabPage.TabIndex = 3;
            this._associationTabPage.Text = "Associations";
            // 
            // gradientPanel6
            // 
            this.gradientPanel6.ColorBegin = System.Drawing.Color.DarkSlateGray;
            this.gradientPanel6.ColorEnd = System.Drawing.SystemColors.Control;
            this.gradientPanel6.Controls.Add(this.splitter4);
            this.gradientPanel6.Controls.Add(this.panel1);
            this.gradientPanel6.Controls.Add(this.panel2);
            this.gradientPanel6.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gradientPanel6.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.gradientPanel6.Location = new System.Drawing.Point(0, 0);
            this.gradientPanel6.MatchParentSize = false;
            this.gradientPanel6.Name = "gradientPanel6";
            this.gradientPanel6.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientPanel6.NGBorderWidth = 1;
            this.gradientPanel6.RoundedEdgeRadius = 0;
            this.gradientPanel6.Size = new System.Drawing.Size(772, 500);
            this.gradientPanel6.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel6.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel6.TabIndex = 28;
            // 
            // splitter4
            // 
            this.splitter4.BackColor = System.Drawing.SystemColors.ControlText;
            this.splitter4.Dock = System.Windows.Forms.DockStyle.Top;
            this.splitter4.Location = new System.Drawing.Point(0, 184);
            this.splitter4.MinExtra = 100;
            this.splitter4.MinSize = 100;
            this.splitter4.Name = "splitter4";
            this.splitter4.Size = new System.Drawing.Size(772, 3);
            this.splitter4.TabIndex = 30;
            this.splitter4.TabStop = false;
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.Transparent;
            this.panel1.Controls.Add(this._inverseAssociationsListView);
            this.panel1.Controls.Add(this.gradientLabel8);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.DockPadding.Top = 5;
            this.panel1.Location = new System.Drawing.Point(0, 184);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(772, 316);
            this.panel1.TabIndex = 29;
            // 
            // _inverseAssociationsListView
            // 
            this._inverseAssociationsListView.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
                | System.Windows.Forms.AnchorStyles.Left) 
                | System.Windows.Forms.AnchorStyles.Right));
            this._inverseAssociationsListView.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this._inverseAssociationsListView.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this._inverseAssociationsListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                                            this.columnHeader9,
                                                                                                            this.columnHeader13});
            this._inverseAssociationsListView.FullRowSelect = true;
            this._inverseAssociationsListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this._inverseAssociationsListView.Location = new System.Drawing.Point(18, 29);
            this._inverseAssociationsListView.Name = "_inverseAssociationsListView";
            this._inverseAssociationsListView.Size = new System.Drawing.Size(736, 275);
            this._inverseAssociationsListView.TabIndex = 12;
            this._inverseAssociationsListView.View = System.Windows.Forms.View.Details;
            this._inverseAssociationsListView.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnListViewMouseUp);
            // 
            // columnHeader9
            // 
            this.columnHeader9.Text = "Name";
            this.columnHeader9.Width = 200;
            // 
            // columnHeader13
            // 
            this.columnHeader13.Width = 500;
            // 
            // gradientLabel8
            // 
            this.gradientLabel8.BackColor = System.Drawing.Color.Transparent;
            this.gradientLabel8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.gradientLabel8.ColorBegin = System.Drawing.SystemColors.InactiveCaptionText;
            this.gradientLabel8.ColorEnd = System.Drawing.SystemColors.InactiveCaption;
            this.gradientLabel8.Dock = System.Windows.Forms.DockStyle.Top;
            this.gradientLabel8.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.gradientLabel8.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
            this.gradientLabel8.Location = new System.Drawing.Point(0, 5);
            this.gradientLabel8.MatchParentSize = false;
            this.gradientLabel8.Name = "gradientLabel8";
            this.gradientLabel8.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientLabel8.NGBorderWidth = 1;
            this.gradientLabel8.RoundedEdgeRadius = 0;
            this.gradientLabel8.Size = new System.Drawing.Size(772, 16);
            this.gradientLabel8.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel8.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel8.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.Corner_BL_To_TR;
            this.gradientLabel8.TabIndex = 7;
            this.gradientLabel8.Text = "Inverse Concept Associations";
            this.gradientLabel8.WordWrap = true;
            // 
            // panel2
            // 
            this.panel2.BackColor = System.Drawing.Color.Transparent;
            this.panel2.Controls.Add(this._associationsListView);
            this.panel2.Controls.Add(this.gradientLabel9);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel2.DockPadding.Top = 3;
            this.panel2.Location = new System.Drawing.Point(0, 0);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(772, 184);
            this.panel2.TabIndex = 28;
            // 
            // _associationsListView
            // 
            this._associationsListView.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
                | System.Windows.Forms.AnchorStyles.Left) 
                | System.Windows.Forms.AnchorStyles.Right));
            this._associationsListView.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this._associationsListView.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this._associationsListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                                     this.columnHeader8,
                                                                                                     this.columnHeader12});
            this._associationsListView.FullRowSelect = true;
            this._associationsListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this._associationsListView.Location = new System.Drawing.Point(18, 33);
            this._associationsListView.Name = "_associationsListView";
            this._associationsListView.Size = new System.Drawing.Size(736, 143);
            this._associationsListView.TabIndex = 12;
            this._associationsListView.View = System.Windows.Forms.View.Details;
            this._associationsListView.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnListViewMouseUp);
            // 
            // columnHeader8
            // 
            this.columnHeader8.Text = "Name";
            this.columnHeader8.Width = 200;
            // 
            // columnHeader12
            // 
            this.columnHeader12.Width = 500;
            // 
            // gradientLabel9
            // 
            this.gradientLabel9.BackColor = System.Drawing.Color.Transparent;
            this.gradientLabel9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.gradientLabel9.ColorBegin = System.Drawing.SystemColors.InactiveCaptionText;
            this.gradientLabel9.ColorEnd = System.Drawing.SystemColors.InactiveCaption;
            this.gradientLabel9.Dock = System.Windows.Forms.DockStyle.Top;
            this.gradientLabel9.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.gradientLabel9.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
            this.gradientLabel9.Location = new System.Drawing.Point(0, 3);
            this.gradientLabel9.MatchParentSize = false;
            this.gradientLabel9.Name = "gradientLabel9";
            this.gradientLabel9.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientLabel9.NGBorderWidth = 1;
            this.gradientLabel9.RoundedEdgeRadius = 0;
            this.gradientLabel9.Size = new System.Drawing.Size(772, 16);
            this.gradientLabel9.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel9.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel9.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.Corner_BL_To_TR;
            this.gradientLabel9.TabIndex = 7;
            this.gradientLabel9.Text = "Concept Associations";
            this.gradientLabel9.WordWrap = true;
            // 
            // _mainImageList
            // 
            this._mainImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit;
            this._mainImageList.ImageSize = new System.Drawing.Size(16, 16);
            this._mainImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_mainImageList.ImageStream")));
            this._mainImageList.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // _conceptTitleLabel
            // 
            this._conceptTitleLabel.BackColor = System.Drawing.Color.Transparent;
            this._conceptTitleLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this._conceptTitleLabel.ColorBegin = System.Drawing.SystemColors.InactiveCaptionText;
            this._conceptTitleLabel.ColorEnd = System.Drawing.SystemColors.InactiveCaption;
            this._conceptTitleLabel.Dock = System.Windows.Forms.DockStyle.Top;
            this._conceptTitleLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this._conceptTitleLabel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
            this._conceptTitleLabel.Location = new System.Drawing.Point(5, 5);
            this._conceptTitleLabel.MatchParentSize = false;
            this._conceptTitleLabel.Name = "_conceptTitleLabel";
            this._conceptTitleLabel.NGBorderBeginColor = System.Drawing.Color.Black;
            this._conceptTitleLabel.NGBorderWidth = 1;
            this._conceptTitleLabel.RoundedEdgeRadius = 0;
            this._conceptTitleLabel.Size = new System.Drawing.Size(780, 35);
            this._conceptTitleLabel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._conceptTitleLabel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._conceptTitleLabel.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.Corner_BL_To_TR;
            this._conceptTitleLabel.TabIndex = 0;
            this._conceptTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this._conceptTitleLabel.WordWrap = true;
            // 
            // _backConceptContextMenu
            // 
            this._backConceptContextMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
                                                                                                     this.menuItem1,
                                                                                                     this.menuItem2,
                                                                                                     this.menuItem3});
            // 
            // menuItem1
            // 
            this.menuItem1.Index = 0;
            this.menuItem1.Text = "&1 Concept 1";
            // 
            // menuItem2
            // 
            this.menuItem2.Index = 1;
            this.menuItem2.Text = "&2 Concept 2";
            // 
            // menuItem3
            // 
            this.menuItem3.Index = 2;
            this.menuItem3.Text = "&3 Concept 3";
            // 
            // _forwardConceptContextMenu
            // 
            this._forwardConceptContextMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
                                                                                                        this.menuItem4,
                                                                                                        this.menuItem5,
                                                                                                        this.menuItem8});
            // 
            // menuItem4
            // 
            this.menuItem4.Index = 0;
            this.menuItem4.Text = "&5 Concept 5";
            // 
            // menuItem5
            // 
            this.menuItem5.Index = 1;
            this.menuItem5.Text = "&6 Concept 6";
            // 
            // menuItem8
            // 
            this.menuItem8.Index = 2;
            this.menuItem8.Text = "&7 Concept 7";
            // 
            // _toolBarImageList
            // 
            this._toolBarImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit;
            this._toolBarImageList.ImageSize = new System.Drawing.Size(16, 16);
            this._toolBarImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_toolBarImageList.ImageStream")));
            this._toolBarImageList.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // _conceptItemContextMenu
            // 
            this._conceptItemContextMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
                                                                                                    this._conceptGotoMenuItem,
                                                                                                    this._conceptAddMenuItem,
                                                                                                    this.menuItem6,
                                                                                                    this._conceptCopyMenuItem,
                                                                                                    this._conceptCopyValueMenuItem,
                                                                                                    this._conceptCopyAllMenuItem,
                                                                                                    this.menuItem7,
                                                                                                    this._conceptSelectAllMenuItem});
            // 
            // _conceptGotoMenuItem
            // 
            this._conceptGotoMenuItem.Index = 0;
            this._conceptGotoMenuItem.Text = "Go To Concept";
            this._conceptGotoMenuItem.Click += new System.EventHandler(this.OnGoToConcept);
            // 
            // _conceptAddMenuItem
            // 
            this._conceptAddMenuItem.Index = 1;
            this._conceptAddMenuItem.Text = "Add Concept";
            this._conceptAddMenuItem.Click += new System.EventHandler(this.OnConceptAdd);
            // 
            // menuItem6
            // 
            this.menuItem6.Index = 2;
            this.menuItem6.Text = "-";
            // 
            // _conceptCopyMenuItem
            // 
            this._conceptCopyMenuItem.Index = 3;
            this._conceptCopyMenuItem.Text = "Copy";
            this._conceptCopyMenuItem.Click += new System.EventHandler(this.OnConceptCopy);
            // 
            // _conceptCopyValueMenuItem
            // 
            this._conceptCopyValueMenuItem.Index = 4;
            this._conceptCopyValueMenuItem.Text = "Copy Value";
            this._conceptCopyValueMenuItem.Click += new System.EventHandler(this.OnConceptCopyValue);
            // 
            // _conceptCopyAllMenuItem
            // 
            this._conceptCopyAllMenuItem.Index = 5;
            this._conceptCopyAllMenuItem.Text = "Copy All";
            this._conceptCopyAllMenuItem.Click += new System.EventHandler(this.OnConceptCopyAll);
            // 
            // menuItem7
            // 
            this.menuItem7.Index = 6;
            this.menuItem7.Text = "-";
            // 
            // _conceptSelectAllMenuItem
            // 
            this._conceptSelectAllMenuItem.Index = 7;
            this._conceptSelectAllMenuItem.Text = "Select All";
            this._conceptSelectAllMenuItem.Click += new System.EventHandler(this.OnConceptSelectAll);
            // 
            // _ngMenuControl
            // 
            this._ngMenuControl.CheckBoxColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(192)), ((System.Byte)(111)));
            this._ngMenuControl.DarkCheckBoxColor = System.Drawing.Color.FromArgb(((System.Byte)(254)), ((System.Byte)(128)), ((System.Byte)(62)));
            this._ngMenuControl.ImageList = this._mainImageList;
            this._ngMenuControl.MainColor = System.Drawing.SystemColors.Control;
            this._ngMenuControl.MenuBgColor = System.Drawing.Color.White;
            this._ngMenuControl.MenuDarkColor = System.Drawing.SystemColors.ActiveCaption;
            this._ngMenuControl.MenuDarkColor2 = System.Drawing.Color.FromArgb(((System.Byte)(110)), ((System.Byte)(0)), ((System.Byte)(84)), ((System.Byte)(227)));
            this._ngMenuControl.MenuLightColor = System.Drawing.SystemColors.InactiveCaption;
            this._ngMenuControl.MenuLightColor2 = System.Drawing.Color.FromArgb(((System.Byte)(50)), ((System.Byte)(122)), ((System.Byte)(150)), ((System.Byte)(223)));
            this._ngMenuControl.PictureAreaSize = 24;
            this._ngMenuControl.SelectionColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(238)), ((System.Byte)(194)));
            this._ngMenuControl.TextColor = System.Drawing.SystemColors.MenuText;
            this._ngMenuControl.TextDisabledColor = System.Drawing.SystemColors.GrayText;
            this._ngMenuControl.TextFont = new System.Drawing.Font("Tahoma", 11F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World);
            // 
            // _mainMenu
            // 
            this._mainMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
                                                                                      this.menuItem9,
                                                                                      this.menuItem10});
            // 
            // menuItem9
            // 
            this.menuItem9.Index = 0;
            this.menuItem9.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
                                                                                      this._fileExitSave,
                                                                                      this._fileExitMenuItem});
            this.menuItem9.Text = "File";
            // 
            // _fileExitSave
            // 
            this._fileExitSave.Index = 0;
            this._fileExitSave.Text = "Exit and Save";
            this._fileExitSave.Click += new System.EventHandler(this.OnFileExitAndSave);
            // 
            // _fileExitMenuItem
            // 
            this._fileExitMenuItem.Index = 1;
            this._fileExitMenuItem.Text = "Exit";
            this._fileExitMenuItem.Click += new System.EventHandler(this.OnFileExit);
            // 
            // menuItem10
            // 
            this.menuItem10.Index = 1;
            this.menuItem10.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
                                                                                       this.menuItem11});
            this.menuItem10.Text = "Help";
            // 
            // menuItem11
            // 
            this.menuItem11.Index = 0;
            this.menuItem11.Text = "About...";
            this.menuItem11.Click += new System.EventHandler(this.OnHelpAbout);
            // 
            // _mainToolBarPanel
            // 
            this._mainToolBarPanel.Controls.Add(this.panel5);
            this._mainToolBarPanel.Controls.Add(this.panel4);
            this._mainToolBarPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this._mainToolBarPanel.Location = new System.Drawing.Point(0, 0);
            this._mainToolBarPanel.Name = "_mainToolBarPanel";
            this._mainToolBarPanel.Size = new System.Drawing.Size(800, 32);
            this._mainToolBarPanel.TabIndex = 3;
            // 
            // panel5
            // 
            this.panel5.Controls.Add(this.toolBar1);
            this.panel5.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel5.Location = new System.Drawing.Point(120, 0);
            this.panel5.Name = "panel5";
            this.panel5.Size = new System.Drawing.Size(680, 32);
            this.panel5.TabIndex = 5;
            // 
            // toolBar1
            // 
            this.toolBar1.Buttons.AddRange(new System.Windows.Forms.ToolBarButton[] {
                                                                                        this._backConceptTBButton,
                                                                                        this._fowardConceptTBButton,
                                                                                        this._searchConceptTBButton,
                                                                                        this._browserConceptTBButton,
                                                                                        this._resultsConceptTBButton,
                                                                                        this._templateConceptsTBButton,
                                                                                        this._addConceptTBButton,
                                                                                        this._removeConceptTBButton,
                                                                                        this._refreshConceptTBButton});
            this.toolBar1.ButtonSize = new System.Drawing.Size(20, 20);
            this.toolBar1.Cursor = System.Windows.Forms.Cursors.Default;
            this.toolBar1.DropDownArrows = true;
            this.toolBar1.ImageList = this._toolBarImageList;
            this.toolBar1.Location = new System.Drawing.Point(0, 0);
            this.toolBar1.Name = "toolBar1";
            this.toolBar1.ShowToolTips = true;
            this.toolBar1.Size = new System.Drawing.Size(680, 28);
            this.toolBar1.TabIndex = 4;
            this.toolBar1.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this.OnMainToolbarButtonClick);
            // 
            // _backConceptTBButton
            // 
            this._backConceptTBButton.DropDownMenu = this._backConceptContextMenu;
            this._backConceptTBButton.ImageIndex = 0;
            this._backConceptTBButton.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton;
            this._backConceptTBButton.ToolTipText = "Back to a previous concept";
            // 
            // _fowardConceptTBButton
            // 
            this._fowardConceptTBButton.DropDownMenu = this._forwardConceptContextMenu;
            this._fowardConceptTBButton.ImageIndex = 1;
            this._fowardConceptTBButton.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton;
            this._fowardConceptTBButton.ToolTipText = "Forward to a previous concept";
            // 
            // _searchConceptTBButton
            // 
            this._searchConceptTBButton.ImageIndex = 5;
            this._searchConceptTBButton.ToolTipText = "Search Concepts";
            // 
            // _browserConceptTBButton
            // 
            this._browserConceptTBButton.ImageIndex = 6;
            this._browserConceptTBButton.ToolTipText = "Concept Tree Browser";
            // 
            // _resultsConceptTBButton
            // 
            this._resultsConceptTBButton.ImageIndex = 7;
            this._resultsConceptTBButton.ToolTipText = "Search Results";
            // 
            // _templateConceptsTBButton
            // 
            this._templateConceptsTBButton.ImageIndex = 8;
            this._templateConceptsTBButton.ToolTipText = "Selected Concepts";
            // 
            // _addConceptTBButton
            // 
            this._addConceptTBButton.ImageIndex = 2;
            this._addConceptTBButton.ToolTipText = "Add to selected concepts";
            // 
            // _removeConceptTBButton
            // 
            this._removeConceptTBButton.ImageIndex = 3;
            this._removeConceptTBButton.ToolTipText = "Remove from selected concepts";
            // 
            // _refreshConceptTBButton
            // 
            this._refreshConceptTBButton.ImageIndex = 4;
            this._refreshConceptTBButton.ToolTipText = "Refresh Concept Information";
            // 
            // panel4
            // 
            this.panel4.Controls.Add(this.toolBar2);
            this.panel4.Dock = System.Windows.Forms.DockStyle.Left;
            this.panel4.Location = new System.Drawing.Point(0, 0);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(120, 32);
            this.panel4.TabIndex = 4;
            // 
            // toolBar2
            // 
            this.toolBar2.Buttons.AddRange(new System.Windows.Forms.ToolBarButton[] {
                                                                                        this._saveCloseTBButton});
            this.toolBar2.ButtonSize = new System.Drawing.Size(115, 22);
            this.toolBar2.Cursor = System.Windows.Forms.Cursors.Default;
            this.toolBar2.DropDownArrows = true;
            this.toolBar2.ImageList = this._toolBarImageList;
            this.toolBar2.Location = new System.Drawing.Point(0, 0);
            this.toolBar2.Name = "toolBar2";
            this.toolBar2.ShowToolTips = true;
            this.toolBar2.Size = new System.Drawing.Size(120, 28);
            this.toolBar2.TabIndex = 1;
            this.toolBar2.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right;
            this.toolBar2.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this.OnMainToolbarButtonClick);
            // 
            // _saveCloseTBButton
            // 
            this._saveCloseTBButton.ImageIndex = 7;
            this._saveCloseTBButton.Text = "Save and Close";
            // 
            // DTSBrowserForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(800, 614);
            this.Controls.Add(this.gradientPanel1);
            this.Controls.Add(this._mainToolBarPanel);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Menu = this._mainMenu;
            this.Name = "DTSBrowserForm";
            this.ShowInTaskbar = false;
            this.Text = "GalraNo SNOMED Browser";
            this.Closing += new System.ComponentModel.CancelEventHandler(this.OnClosing);
            this.gradientPanel1.ResumeLayout(false);
            this._conceptInfoPanel.ResumeLayout(false);
            this._conceptTabControl.ResumeLayout(false);
            this._conceptBasicInfoTabPage.ResumeLayout(false);
            this.gradientPanel4.ResumeLayout(false);
            this._propertiesPanel.ResumeLayout(false);
            this._synonymsPanel.ResumeLayout(false);
            this._preferredTermPanel.ResumeLayout(false);
            this._conceptBasicInfoPanel.ResumeLayout(false);
            this._conceptTabPage.ResumeLayout(false);
            this.gradientPanel3.ResumeLayout(false);
            this._subConceptPanel.ResumeLayout(false);
            this._superConceptsPanel.ResumeLayout(false);
            this._rolesTabPage.ResumeLayout(false);
            this.gradientPanel5.ResumeLayout(false);
            this._inverseRolesPanel.ResumeLayout(false);
            this._rolesPanel.ResumeLayout(false);
            this._associationTabPage.ResumeLayout(false);
            this.gradientPanel6.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this._mainToolBarPanel.ResumeLayout(false);
            this.panel5.ResumeLayout(false);
            this.panel4.ResumeLayout(false);
            this.ResumeLayout(false);

        }
		#endregion

		/// <summary>
		/// Builds the designer controls and shows a status dialog while the server helper,
		/// namespace map, tool windows and docking layout are set up. It then hides the roles tab,
		/// selects the basic info tab and applies the global colours. Any failure disposes the
		/// dialog and is rethrown wrapped with the browser title.
		/// </summary>
		public DTSBrowserForm()
		{
            // Kept outside the try so the catch block can dispose a dialog that was already
            // created when a later step fails.
            StatusDialog newStatusForm = null;

            // The error handler is created first because handlers wired in InitializeComponent may
            // report through it.
            try
            {   
                // instantiate the error handler
                _errorHandler = new ErrorHandler();

                //
                // Required for Windows Form Designer support
                //
                InitializeComponent();

                // Create splash screen
                newStatusForm = new StatusDialog();
                // Owning the status dialog keeps it tied to this form while initialization runs.
                AddOwnedForm(newStatusForm);
                // The dialog is shown before the slow server calls in InitializeObjects, so its
                // message stays visible during them.
                newStatusForm.Show();
                // Status text is updated before each stage.
                newStatusForm.Message = "Initializing...";

                // Publishes this form's image list and menu control through GlobalSettings.
                // OnListViewMouseUp and SetHistoryButtonContextMenus reach the menu control
                // through GlobalSettings.MenuCtrl as well.
                GlobalSettings.MainImageList = this._mainImageList;
                GlobalSettings.MenuCtrl = this._ngMenuControl;

                // set the menu color
                GlobalSettings.MenuCtrl.MenuLightColor2 = 
                    GlobalSettings.FormLightColor;
                // Replaces the designer's secondary menu colours with the global form colours, so
                // menus match the form palette.
                GlobalSettings.MenuCtrl.MenuDarkColor2 = 
                    GlobalSettings.FormColor;

                // Create the components
                newStatusForm.Message = "Initializing components...";
                // Contacts the server and builds the docking layout. Any exception from it lands
                // in the catch below and aborts construction.
                InitializeObjects();

                // The roles tab page is removed from the tab control but the object is kept.
                // SetFormColors still colours it, and DisplayConcept still clears its list views,
                // even though nothing fills them.
                this._conceptTabControl.TabPages.Remove(_rolesTabPage);
                // Opens on basic info, so the hierarchy and associations tabs are not the first
                // thing shown.
                this._conceptTabControl.SelectedTab = _conceptBasicInfoTabPage;
                
                // Bring the concept screen to front so it is the big window
                this.gradientPanel1.BringToFront();

                // Disable concept buttons
                this.EnableConceptToolbarButtons(false);

                // Set Colors
                this.SetFormColors();

                // The status dialog is only needed during start-up, so it is disposed on the
                // success path here and in the catch on failure.
                newStatusForm.Dispose();
            }
            catch(Exception ex)
            {
                // The check is needed because the failure may happen before the dialog is created,
                // for example inside InitializeComponent.
                if (newStatusForm != null)
                {
                    newStatusForm.Dispose();
                }
                
                // Wraps the original exception as the inner exception, so the real cause is kept
                // for whoever catches this.
                throw new Exception("Fail to create " + 
                    GlobalSettings.DTSBrowserTitle + " Form.", ex);
            }
        }

        /// <summary>
        /// Disposes designer components and the base form first, then the three tool windows it
        /// tracks, and clears the docking manager reference. Any exception is rethrown wrapped with
        /// the browser title.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            try
            {
                // Designer components are disposed only on an explicit Dispose, not during
                // finalization.
                if( disposing )
                {
                    // components is null when InitializeComponent never ran.
                    if( components != null )
                        components.Dispose();
                }
                // The base form is disposed before the tool windows. Those forms are not children
                // of this form's control tree, so they need their own Dispose calls.
                base.Dispose( disposing );

                // insure all the opened forms are disposed properly
                if (_searchCriteriaForm != null)
                {
                    // Each reference is cleared after Dispose, so a second Dispose call skips
                    // forms that are already gone.
                    _searchCriteriaForm.Dispose();
                    _searchCriteriaForm = null;
                }

                if (_searchResultsForm != null)
                {
                    _searchResultsForm.Dispose();
                    _searchResultsForm = null;
                }

                if (_namespaceTreeForm != null)
                {
                    _namespaceTreeForm.Dispose();
                    _namespaceTreeForm = null;
                }

                // The docking manager is not disposed here; only the reference is dropped.
                if (_dockingManager != null)
                {
                    _dockingManager = null;
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Fail to dispose of " + 
                    GlobalSettings.DTSBrowserTitle + " object.", ex);
            }
        }

        /// <summary>
        /// Pushes the GlobalSettings palette onto the form, docking manager, gradient panels,
        /// gradient labels, list views, read-only text boxes, tab pages and splitters. It
        /// dereferences _dockingManager, so it must run after InitializeObjects. Any failure is
        /// rethrown wrapped.
        /// </summary>
        public void SetFormColors()
        {
            try
            {
                // FormColor is the darker base colour and FormLightColor the lighter one; panels
                // run between the two.
                this.BackColor = 
                    GlobalSettings.FormColor;
                // When the light colour is plain SystemColors.Control, ControlLight is used
                // instead for the docking background, so the docking area does not share the exact
                // control colour.
                this._dockingManager.BackColor =
                    GlobalSettings.FormLightColor == SystemColors.Control ?
                    SystemColors.ControlLight : GlobalSettings.FormLightColor;
                // The resize bars follow the same substitution as the docking background.
                this._dockingManager.ResizeBarColor =
                    GlobalSettings.FormLightColor == SystemColors.Control ?
                    SystemColors.ControlLight : GlobalSettings.FormLightColor;

                // The concept info panel runs from light to dark.
                this._conceptInfoPanel.ColorBegin = 
                    GlobalSettings.FormLightColor;
                this._conceptInfoPanel.ColorEnd = 
                    GlobalSettings.FormColor;
                // This first assignment to gradientPanel1 is replaced further down, where the
                // panel is set to run from light to dark instead.
                this.gradientPanel1.ColorBegin = 
                    GlobalSettings.FormColor;
                this.gradientPanel1.ColorEnd = 
                    GlobalSettings.FormLightColor;
                // The tab-content gradient panels all run from FormColor to FormLightColor.
                this.gradientPanel3.ColorBegin =
                    GlobalSettings.FormColor;
                this.gradientPanel3.ColorEnd = 
                    GlobalSettings.FormLightColor;
                this.gradientPanel4.ColorBegin =
                    GlobalSettings.FormColor;
                this.gradientPanel4.ColorEnd = 
                    GlobalSettings.FormLightColor;
                this.gradientPanel5.ColorBegin =
                    GlobalSettings.FormColor;
                this.gradientPanel5.ColorEnd = 
                    GlobalSettings.FormLightColor;
                this.gradientPanel6.ColorBegin =
                    GlobalSettings.FormColor;
                this.gradientPanel6.ColorEnd = 
                    GlobalSettings.FormLightColor;

                // The title label and all section labels use the label palette, light to dark,
                // rather than the form palette.
                this._conceptTitleLabel.ColorBegin =
                    GlobalSettings.FormLabelLightColor;
                this._conceptTitleLabel.ColorEnd = 
                    GlobalSettings.FormLabelColor;
                this.gradientLabel1.ColorBegin =
                    GlobalSettings.FormLabelLightColor;
                this.gradientLabel1.ColorEnd = 
                    GlobalSettings.FormLabelColor;
                this.gradientLabel2.ColorBegin =
                    GlobalSettings.FormLabelLightColor;
                this.gradientLabel2.ColorEnd = 
                    GlobalSettings.FormLabelColor;
                this.gradientLabel3.ColorBegin =
                    GlobalSettings.FormLabelLightColor;
                this.gradientLabel3.ColorEnd = 
                    GlobalSettings.FormLabelColor;
                this.gradientLabel4.ColorBegin =
                    GlobalSettings.FormLabelLightColor;
                this.gradientLabel4.ColorEnd = 
                    GlobalSettings.FormLabelColor;
                this.gradientLabel5.ColorBegin =
                    GlobalSettings.FormLabelLightColor;
                this.gradientLabel5.ColorEnd = 
                    GlobalSettings.FormLabelColor;
                this.gradientLabel6.ColorBegin =
                    GlobalSettings.FormLabelLightColor;
                this.gradientLabel6.ColorEnd = 
                    GlobalSettings.FormLabelColor;
                this.gradientLabel7.ColorBegin =
                    GlobalSettings.FormLabelLightColor;
                this.gradientLabel7.ColorEnd = 
                    GlobalSettings.FormLabelColor;
                this.gradientLabel8.ColorBegin =
                    GlobalSettings.FormLabelLightColor;
                this.gradientLabel8.ColorEnd = 
                    GlobalSettings.FormLabelColor;
                this.gradientLabel9.ColorBegin =
                    GlobalSettings.FormLabelLightColor;
                this.gradientLabel9.ColorEnd = 
                    GlobalSettings.FormLabelColor;
                // This later assignment is the one that stays, so gradientPanel1 ends with
                // FormLightColor at the start and FormColor at the end.
                this.gradientPanel1.ColorBegin =
                    GlobalSettings.FormLightColor;
                this.gradientPanel1.ColorEnd = 
                    GlobalSettings.FormColor;

                // Every list view and read-only text box gets the light colour as a flat
                // background.
                this._subConceptsListView.BackColor = 
                    GlobalSettings.FormLightColor;
                this._superConceptsListView.BackColor = 
                    GlobalSettings.FormLightColor;
                this._propertiesListView.BackColor = 
                    GlobalSettings.FormLightColor;
                this._synonymsListView.BackColor = 
                    GlobalSettings.FormLightColor;
                this._preferredTermTextbox.BackColor = 
                    GlobalSettings.FormLightColor;
                this._idTextBox.BackColor = 
                    GlobalSettings.FormLightColor;
                this._codeTextBox.BackColor = 
                    GlobalSettings.FormLightColor;
                this._namespaceTextBox.BackColor = 
                    GlobalSettings.FormLightColor;
                this._inverseRolesListView.BackColor = 
                    GlobalSettings.FormLightColor;
                this._rolesListView.BackColor = 
                    GlobalSettings.FormLightColor;
                this._inverseAssociationsListView.BackColor = 
                    GlobalSettings.FormLightColor;
                this._associationsListView.BackColor = 
                    GlobalSettings.FormLightColor;

                // Tab page backgrounds use the base form colour; the roles tab is coloured even
                // though it is not in the tab control.
                this._conceptBasicInfoTabPage.BackColor = 
                    GlobalSettings.FormColor;
                this._conceptTabPage.BackColor = 
                    GlobalSettings.FormColor;
                this._rolesTabPage.BackColor = 
                    GlobalSettings.FormColor;
                this._associationTabPage.BackColor = 
                    GlobalSettings.FormColor;

                // The four splitters are forced to black regardless of the palette.
                this.splitter1.BackColor = Color.Black;
                this.splitter2.BackColor = Color.Black;
                this.splitter3.BackColor = Color.Black;
                this.splitter4.BackColor = Color.Black;
            }
            catch (Exception ex)
            {
                throw new Exception("Fail to set form colors.", ex);
            }
        }

        /// initialize all the required objects and forms
        /// 
        private void InitializeObjects()
        {
            // Creates the server helper, fills the namespace map, builds the four tool windows and
            // the docking manager, wires their events, and then restores or lays out the docking
            // windows. Any exception is rethrown wrapped with the browser title.
            try
            {
                // instantiate ngss helper object
                _ngssHelper = new NGSServerHelper();

                // get the namespace mappings
                GlobalSettings.NamespaceIdMapping = new SortedList();
                // Each row returned by the server is an array of strings. Element 1 becomes the
                // sorted-list key, and the whole row is the value.
                string[][] namespaces = _ngssHelper.GetAllAvailableNamespaces();
                foreach( string[] ns in namespaces )
                {
                    // SortedList.Add throws on a duplicate key, so two namespaces with the same
                    // element 1 would fail the whole initialization through the outer catch.
                    GlobalSettings.NamespaceIdMapping.Add(ns[1], ns);
                }

                // Set the title
                this.Text = GlobalSettings.DTSBrowserTitle;

                // Create the forms
                this._searchCriteriaForm = new DTSSearchCriteriaForm();
                // All four tool windows are created before the docking manager, which needs them
                // to build its Content objects.
                this._searchResultsForm = new SearchResultsForm();
                // The tree browser raises the same select and add events as the results window and
                // is wired to the same handlers.
                this._namespaceTreeForm = new DTSNamespaceTreeForm();
                // The selected concepts window raises a view event that carries an already fetched
                // ConceptInfo.
                this._selectedConceptsForm = new SelectedConceptsForm();

                // Create the docking manager
                this._dockingManager = new DockingManager(this, VisualStyle.IDE);
                // Starts with an empty history; DisplayConcept adds to it.
                this._conceptHistoryArray = new ArrayList();

                // hide this panel since we have not actively opened a content
                this._conceptInfoPanel.Visible = false;

                // Create event handlers
                this._searchCriteriaForm.SearchResultsEvent
                    += new DTSSearchCriteriaForm.SearchResultsEventHandler(this.OnSearchResults);
                // Selecting a concept in the results window fetches it from the server and shows
                // it.
                this._searchResultsForm.ConceptSelectedEvent
                    += new SearchResultsForm.ConceptSelectedEventHandler(this.OnConceptSelected);
                // Adding from the results window goes to the integer overload of OnConceptAdd, so
                // it counts as a user change.
                this._searchResultsForm.ConceptAddEvent
                    += new SearchResultsForm.ConceptAddEventHandler(this.OnConceptAdd);
                // Tree selections follow the same fetch-and-display path as result selections.
                this._namespaceTreeForm.ConceptSelectedEvent
                    += new DTSNamespaceTreeForm.ConceptSelectedEventHandler(this.OnConceptSelected);
                // Tree adds also mark the selection as modified.
                this._namespaceTreeForm.ConceptAddEvent
                    += new DTSNamespaceTreeForm.ConceptAddEventHandler(this.OnConceptAdd);
                // Viewing from the selected list uses the ConceptInfo it already holds, with no
                // server round trip.
                this._selectedConceptsForm.ConceptViewEvent
                    += new SelectedConceptsForm.ConceptViewEventHandler(this.OnViewKnownConcept);

                // Set the properties for the contents on the docking manager
                this._dockingManager.AutoResize = false;

                // create the content for the docking manager
                this._searchResultsContent =
                    new Content(this._dockingManager, this._searchResultsForm, 
                        "Search Results", this._mainImageList, 8);
                // The trailing numbers are indexes into _mainImageList for each content's icon.
                this._searchCriteriaContent =  
                    new Content(this._dockingManager, this._searchCriteriaForm, 
                        "Concept Search", this._mainImageList, 7);
                // The tree window's content, named _namepaceTreeContent, is the one shown by the
                // browser toolbar button.
                this._namepaceTreeContent=  
                    new Content(this._dockingManager, this._namespaceTreeForm, 
                        "Concept Tree Browser", this._mainImageList, 9);
                // The selected concepts content is shown whenever a concept is added.
                this._selectedConceptsContent = 
                    new Content(this._dockingManager, this._selectedConceptsForm, 
                        "Selected Concepts", this._mainImageList, 10);

                // Set knobs on the docking manager
                this._searchResultsContent.CloseButton = false;
                // Close buttons are turned off on every content, so tool windows can be hidden or
                // auto-hidden but not closed away.
                this._searchCriteriaContent.CloseButton = false;
                this._namepaceTreeContent.CloseButton = false;
                this._selectedConceptsContent.CloseButton = false;

                // Set AutoHideSize, DisplaySize, FloatingSize
                this._searchCriteriaContent.DisplaySize = this._searchCriteriaForm.Size;
                // Docked, floating and auto-hide sizes all start from each form's designed size.
                this._searchCriteriaContent.FloatingSize = this._searchCriteriaForm.Size;
                this._searchCriteriaContent.AutoHideSize = this._searchCriteriaForm.Size;
                this._searchResultsContent.DisplaySize = this._searchResultsForm.Size;
                this._searchResultsContent.FloatingSize = this._searchResultsForm.Size;
                this._searchResultsContent.AutoHideSize = this._searchResultsForm.Size;
                this._namepaceTreeContent.DisplaySize = this._namespaceTreeForm.Size;
                this._namepaceTreeContent.FloatingSize = this._namespaceTreeForm.Size;
                this._namepaceTreeContent.AutoHideSize = this._namespaceTreeForm.Size;
                this._selectedConceptsContent.DisplaySize = this._selectedConceptsForm.Size;
                this._selectedConceptsContent.FloatingSize = this._selectedConceptsForm.Size;
                this._selectedConceptsContent.AutoHideSize = this._selectedConceptsForm.Size;

                // Add all the contents to the docking manager
                this._dockingManager.Contents.Add(this._searchCriteriaContent);
                // Contents are registered before any layout is loaded or built, because both paths
                // refer to them.
                this._dockingManager.Contents.Add(this._searchResultsContent);
                // The tree content is registered third and is later grouped with the search
                // content.
                this._dockingManager.Contents.Add(this._namepaceTreeContent);
                // The selected concepts content is registered last and is later grouped with the
                // results content.
                this._dockingManager.Contents.Add(this._selectedConceptsContent);
                // Sets which controls bound the docking area: the concept panel as the inner
                // control and the toolbar panel as the outer control.
                this._dockingManager.InnerControl = this.gradientPanel1;
                this._dockingManager.OuterControl = this._mainToolBarPanel;

                // Check to see if we have an existing configuration file that lists
                // docking manager window layout
                try
                {
                    // Restores the layout saved by OnClosing. Any exception, such as a missing
                    // file, falls through to the default layout below.
                    _dockingManager.LoadConfigFromFile(GlobalSettings.DtsBrowserDockingConfigFile);
                }
                catch (Exception ex)
                {
                    // Need this to show in the same tab
                    ex.ToString();
                    // Default layout: search criteria docked left, with the tree browser added to
                    // the same window so they share it.
                    WindowContent wc = _dockingManager.AddContentWithState(this._searchCriteriaContent, State.DockLeft);
                    _dockingManager.AddContentToWindowContent(this._namepaceTreeContent, wc);

                    // The results window docks at the bottom and shares its window with the
                    // selected concepts content.
                    WindowContent wcBtm = _dockingManager.AddContentWithState(this._searchResultsContent, State.DockBottom);
                    _dockingManager.AddContentToWindowContent(this._selectedConceptsContent, wcBtm);

                    // Both bottom contents start hidden. OnSearchResults and OnConceptAdd reveal
                    // them through ShowContent.
                    _dockingManager.HideContent(this._searchResultsContent);
                    _dockingManager.HideContent(this._selectedConceptsContent);
                }
            }
            catch (Exception ex)
            {
                // Wraps the failure with the browser title, and the constructor wraps it again.
                throw new Exception("Fail to initialize objects for the " + 
                    GlobalSettings.DTSBrowserTitle, ex);
            }
        }

        #endregion Initialization, Dispose and Setup Methods

        #region Event Handlers

        /// <summary>
        /// Callback to handle showing results
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="concepts"></param>
        private void OnSearchResults(object sender, string[][] concepts)
        {
            // A null or empty result set, or a missing results form, leaves the results window
            // untouched and showing its previous results.
            if (concepts == null ||
                concepts.Length == 0 ||
                _searchResultsForm == null)
            {
                // Returning here means the results window is not brought forward when a search
                // finds nothing.
                return;
            }

            // show the results content
            this.ShowContent(this._searchResultsContent);

            // send the results to the results form
            _searchResultsForm.ClearResults();
            // The previous results are cleared first, so the window holds only this search.
            _searchResultsForm.AddConceptResult(concepts);

            // set the title of the content
            _searchResultsContent.FullTitle = 
                concepts.Length.ToString() + " - Concept(s) Found";
        }

        /// <summary>
        /// Reveals a tool window. An auto-hidden content is slid into view, and any other content
        /// is shown through the docking manager. In both cases it is then brought to the front.
        /// </summary>
        private void ShowContent(Content c)
        {
            // An auto-hidden content needs the slide-in call; ShowContent alone would not bring it
            // into view.
            if (c.AutoHidden)
            {
                this._dockingManager.BringAutoHideIntoView(c);
            }
            else
            {
                this._dockingManager.ShowContent(c);
            }

            // Brings the content in front of others that share its window, such as the tree when
            // search criteria is on top.
            c.BringToFront();
        }

        /// <summary>
        /// Callback to handle concept being selected
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="iNamespaceId"></param>
        /// <param name="iConceptId"></param>
        private void OnConceptSelected(object sender, int iNamespaceId, int iConceptId)
        {
            // Fetches a concept by namespace and concept id and displays it. When the server
            // returns nothing, the detail lists are cleared and a message is shown. Exceptions
            // hide the detail panel and are reported through the error handler.
            try
            {
                // The wait cursor covers the server call, and every exit path below restores the
                // default.
                Cursor.Current = Cursors.WaitCursor;
                                
                // get the concept
                ConceptInfo cInfo = _ngssHelper.GetConceptInfo(iConceptId, iNamespaceId);
                // GetConceptInfo takes the concept id first and the namespace id second, the
                // reverse of this handler's parameters. DisplayConcept runs even for a null
                // result, which clears the lists and the current concept before the message
                // appears.
                DisplayConcept(cInfo);
                if (cInfo == null)
                {
                    Cursor.Current = Cursors.Default;

                    // With a null result the panel's visibility is left unchanged, so a previously
                    // shown panel stays visible with empty lists.
                    MessageBox.Show("Could not find information for selected concept.");
                    return;
                }
                Cursor.Current = Cursors.Default;
            }
            catch (Exception ex)
            {
                Cursor.Current = Cursors.Default;

                // make sure this panel is not visible
                this._conceptInfoPanel.Visible = false;

                // Errors are reported rather than rethrown, because this runs as an event handler.
                this._errorHandler.HandleException(ex, "Fail to show selected concept.");
            }
        }

        /// <summary>
        /// Shows a ConceptInfo that the selected concepts window already holds, without fetching it
        /// again. On failure the detail panel is hidden and the error is reported.
        /// </summary>
        private void OnViewKnownConcept(object sender, ConceptInfo cInfo)
        {
            try
            {
                DisplayConcept(cInfo);
            }
            catch (Exception ex)
            {
                Cursor.Current = Cursors.Default;

                // make sure this panel is not visible
                this._conceptInfoPanel.Visible = false;

                this._errorHandler.HandleException(ex, "Fail to show selected concept.");
            }
        }

        /// <summary>
        /// Display concept
        /// </summary>
        /// <param name="cInfo"></param>
        private void DisplayConcept(ConceptInfo cInfo)
        {
            // Resets every detail list, makes the concept current, fills the text boxes and lists
            // from its arrays, and records it in the history. It then re-enables the concept
            // buttons and shows the panel. A null concept stops after clearing, with the buttons
            // left disabled.
            try
            {
                // Buttons are disabled first, so they stay disabled when the concept is null or
                // filling fails part way.
                this.EnableConceptToolbarButtons(false);

                // clear all the object rows from the listviews
                this._synonymsListView.Items.Clear();
                this._superConceptsListView.Items.Clear();
                this._propertiesListView.Items.Clear();
                this._subConceptsListView.Items.Clear();
                this._associationsListView.Items.Clear();
                this._inverseAssociationsListView.Items.Clear();
                this._inverseRolesListView.Items.Clear();
                this._rolesListView.Items.Clear();

                // The current concept is set before the null check, so a null input also clears
                // _currentConceptInfo.
                this._currentConceptInfo = cInfo;
                if (cInfo == null)
                {
                    return;
                }

                // set the basic info first
                _idTextBox.Text = cInfo.Id.ToString();
                // Namespace and code are shown as strings from ConceptInfo; only the id needs
                // converting.
                _namespaceTextBox.Text = cInfo.Namespace;
                _codeTextBox.Text = cInfo.Code;
                _conceptTitleLabel.Text = cInfo.Name;
                _preferredTermTextbox.Text = cInfo.PreferredTerm;

                // now add the synonyms
                if (cInfo.Synonyms != null &&
                    cInfo.Synonyms.Length > 0)
                {
                    // Each synonym row shows element 0 and keeps the whole row in Tag.
                    // OnGoToConcept and OnConceptAdd read element 2 as the namespace id and
                    // element 1 as the concept id from such tags.
                    foreach (string[] syn in cInfo.Synonyms)
                    {
                        ListViewItem newListViewItem =
                            new ListViewItem(new string[] { syn[0] }, 0);
                        newListViewItem.Tag = syn;
                        this._synonymsListView.Items.Add(newListViewItem);
                    }
                }

                // add the properties
                if (cInfo.Properties != null &&
                    cInfo.Properties.Length > 0)
                {
                    foreach (string[] properties in cInfo.Properties)
                    {
                        // Properties fill two columns, name from element 0 and value from element
                        // 1. Copy Value and Copy All read these from sub-item 1.
                        ListViewItem newListViewItem =
                            new ListViewItem(
                            new string[] { properties[0], properties[1] }, 
                            0);
                        newListViewItem.Tag = properties;
                        this._propertiesListView.Items.Add(newListViewItem);
                    }
                }

                // add the SuperConcepts
                if (cInfo.SuperConcepts != null &&
                    cInfo.SuperConcepts.Length > 0)
                {
                    // Superconcept rows keep the full array in Tag, with element 2 as the
                    // namespace id and element 1 as the concept id, in the same layout as
                    // synonyms.
                    foreach (string[] super in cInfo.SuperConcepts)
                    {
                        ListViewItem newListViewItem =
                            new ListViewItem(
                            new string[] { super[0] }, 
                            0);
                        newListViewItem.Tag = super;
                        this._superConceptsListView.Items.Add(newListViewItem);
                    }
                }

                // add the SubConcepts
                if (cInfo.SubConcepts != null &&
                    cInfo.SubConcepts.Length > 0)
                {
                    // Subconcept rows use the same tag layout as superconcepts, so Go To and Add
                    // treat both lists alike.
                    foreach (string[] sub in cInfo.SubConcepts)
                    {
                        ListViewItem newListViewItem =
                            new ListViewItem(
                            new string[] { sub[0] }, 
                            0);
                        newListViewItem.Tag = sub;
                        this._subConceptsListView.Items.Add(newListViewItem);
                    }
                }

                // add the Associations
                if (cInfo.Associations != null &&
                    cInfo.Associations.Length > 0)
                {
                    // Association rows show element 0 and element 3. Their tags are read the other
                    // way round from hierarchy rows: element 1 is the namespace id and element 2
                    // the concept id.
                    foreach (string[] assoc in cInfo.Associations)
                    {
                        ListViewItem newListViewItem =
                            new ListViewItem(
                            new string[] { assoc[0], assoc[3] }, 
                            0);
                        newListViewItem.Tag = assoc;
                        this._associationsListView.Items.Add(newListViewItem);
                    }
                }

                // add the inverse
                if (cInfo.InverseAssociations != null &&
                    cInfo.InverseAssociations.Length > 0)
                {
                    // Inverse associations use the association layout, so they share its branch in
                    // OnGoToConcept and OnConceptAdd.
                    foreach (string[] invAssoc in cInfo.InverseAssociations)
                    {
                        ListViewItem newListViewItem =
                            new ListViewItem(
                            new string[] { invAssoc[0], invAssoc[3] }, 
                            0);
                        newListViewItem.Tag = invAssoc;
                        // After the lists are filled, the concept is added to the history, unless
                        // it is already there, and the toolbar state is updated.
                        this._inverseAssociationsListView.Items.Add(newListViewItem);
                    }
                }

                // add this concept to the history
                this.AddToConceptHistory(this._currentConceptInfo);

                // enable toolbar buttons
                this.EnableConceptToolbarButtons(true);

                // The panel becomes visible only after everything is filled, so a half-built view
                // is never shown on the success path.
                this._conceptInfoPanel.Visible = true;
            }
            catch (Exception ex)
            {
                // On failure the panel is hidden and the exception is wrapped and rethrown. The
                // calling handlers report it.
                this._conceptInfoPanel.Visible = false;
                throw new Exception("Fail to show selected concept.", ex);
            }
        }

        /// <summary>
        /// On a right click over a list with a selection, shapes the shared item context menu for
        /// that list, remembers the list, and shows the menu at the mouse position.
        /// </summary>
        private void OnListViewMouseUp(object sender, MouseEventArgs e)
        {
            try
            {
                // Only the right button opens the menu; other clicks keep normal list behaviour.
                if (e.Button != MouseButtons.Right)
                {
                    return;
                }

                // sender is always one of the list views wired in InitializeComponent, so the cast
                // holds.
                ListView listViewObj = (ListView) sender;
                // Nothing is shown when no item is selected, because every menu action works on
                // the selection.
                if (listViewObj.SelectedItems.Count > 0)
                {
                    // handle menu items that are not available for all
                    // list views, disable them for those that are not
                    // supported.

                    // see if we have a value
                    bool bValueExists = false;
                    // More than one sub-item means a name/value list such as properties or
                    // associations. Single-column lists hide the value-copy entries.
                    if (listViewObj.SelectedItems[0].SubItems.Count > 1)
                    {
                        bValueExists = true;
                    }

                    // Copy Value and Copy All share one visibility flag, because both read
                    // sub-item 1.
                    this._conceptCopyValueMenuItem.Visible = bValueExists;
                    this._conceptCopyAllMenuItem.Visible = bValueExists;

                    // Go To and Add are offered only on lists whose tags carry concept ids.
                    // Properties and synonyms hide them.
                    if (listViewObj.Equals(this._superConceptsListView) ||
                        listViewObj.Equals(this._subConceptsListView) ||
                        listViewObj.Equals(this._associationsListView) ||
                        listViewObj.Equals(this._inverseAssociationsListView) ||
                        listViewObj.Equals(this._inverseRolesListView) ||
                        listViewObj.Equals(this._rolesListView))
                    {
                        // The separator follows the Go To and Add entries, so it is hidden
                        // together with them.
                        this.menuItem6.Visible = true;
                        this._conceptGotoMenuItem.Visible = true;
                        this._conceptAddMenuItem.Visible = true;
                    }
                    else
                    {
                        this.menuItem6.Visible = false;
                        this._conceptGotoMenuItem.Visible = false;
                        this._conceptAddMenuItem.Visible = false;
                    }

                    // Stored for the menu handlers, which otherwise cannot tell which list opened
                    // the menu.
                    _contextListViewObj = listViewObj;

                    // hookup the images
                    GlobalSettings.MenuCtrl.AddPicture(_conceptCopyMenuItem, 5);
                    // The numbers are image indexes within the menu control's image list.
                    GlobalSettings.MenuCtrl.AddPicture(_conceptGotoMenuItem, 2);
                    GlobalSettings.MenuCtrl.AddPicture(_conceptAddMenuItem, 6);

                    // Start is called on the menu before it is shown, after pictures are attached.
                    GlobalSettings.MenuCtrl.Start(_conceptItemContextMenu);
                    // The menu opens at the click point within the list view's coordinates.
                    this._conceptItemContextMenu.Show(listViewObj,
                        new Point(e.X, e.Y));
                }
            }
            catch (Exception ex)
            {
                this._errorHandler.HandleException(ex,
                    "Fail to bring up context menu for this control.");
            }
        }

        /// <summary>
        /// Opens the concept named by the first selected item of the remembered list, reading ids
        /// from its Tag in the layout set by DisplayConcept. Lists with no branch here, such as
        /// properties, do nothing.
        /// </summary>
        private void OnGoToConcept(object sender, EventArgs e)
        {
            try
            {  
                // The menu event carries no list, so the list saved by OnListViewMouseUp is used.
                ListView listViewObj = this._contextListViewObj;

                string[] concept;

                // there are two options if this is syns, or if this is
                // superconcepts or subconcepts
                if (this._synonymsListView.Equals(listViewObj))
                {
                    // The loop stops after its first pass, so with several items selected only the
                    // first one is opened.
                    foreach( ListViewItem item in listViewObj.SelectedItems )
                    {
                        concept = (string[]) item.Tag;
                        this.OnConceptSelected(this,
                            Convert.ToInt32(concept[2]),
                            Convert.ToInt32(concept[1]));
                        break;
                    }
                }
                else if (this._superConceptsListView.Equals(listViewObj) ||
                    this._subConceptsListView.Equals(listViewObj))
                {
                    // Hierarchy tags pass element 2 as the namespace id and element 1 as the
                    // concept id.
                    foreach( ListViewItem item in listViewObj.SelectedItems )
                    {
                        concept = (string[]) item.Tag;
                        this.OnConceptSelected(this,
                            Convert.ToInt32(concept[2]),
                            Convert.ToInt32(concept[1]));
                        break;
                    }
                }
                else if (this._associationsListView.Equals(listViewObj) ||
                    this._inverseAssociationsListView.Equals(listViewObj))
                {
                    // Association tags are read the other way round: element 1 is the namespace id
                    // and element 2 the concept id.
                    foreach( ListViewItem item in listViewObj.SelectedItems )
                    {
                        concept = (string[]) item.Tag;
                        this.OnConceptSelected(this,
                            Convert.ToInt32(concept[1]),
                            Convert.ToInt32(concept[2]));
                        break;
                    }
                }
                // do nothing for the other types
            }
            catch (Exception ex)
            {
                // Problems such as a non-numeric id in the tag are reported here.
                this._errorHandler.HandleException(ex,
                    "Fail to goto concept.");
            }
        }

        /// <summary>
        /// Copies the first-column text of every selected item to the clipboard, one line each. For
        /// example, items "A" and "B" give "A", newline, "B", newline.
        /// </summary>
        private void OnConceptCopy(object sender, EventArgs e)
        {
            try
            {
                ListView listViewObj = this._contextListViewObj;
                // Each line ends with a newline, including the last.
                string strTobeCopied = string.Empty;
                foreach( ListViewItem item in listViewObj.SelectedItems )
                {
                    strTobeCopied += item.Text + Environment.NewLine;
                }

                // Passing true asks the clipboard to keep the data after the application exits.
                Clipboard.SetDataObject(strTobeCopied, true);
            }
            catch (Exception ex)
            {
                this._errorHandler.HandleException(ex,
                    "Fail to copy concept(s) to clipboard.");
            }
        }

        /// <summary>
        /// Copies the second-column text of each selected item, one per line. It only works on the
        /// properties and the two association lists.
        /// </summary>
        private void OnConceptCopyValue(object sender, EventArgs e)
        {
            try
            {
                ListView listViewObj = this._contextListViewObj;

                // for all the others return nothing
                if (!(this._propertiesListView.Equals(listViewObj) ||
                    this._associationsListView.Equals(listViewObj) ||
                    this._inverseAssociationsListView.Equals(listViewObj)))
                {
                    // Other lists return without touching the clipboard, because they may lack a
                    // second column.
                    return;
                }

                string strTobeCopied = string.Empty;
                foreach( ListViewItem item in listViewObj.SelectedItems )
                {
                    // Sub-item 1 is the value column filled by DisplayConcept.
                    strTobeCopied += item.SubItems[1].Text + Environment.NewLine;
                }

                Clipboard.SetDataObject(strTobeCopied, true);
            }
            catch (Exception ex)
            {
                this._errorHandler.HandleException(ex,
                    "Fail to copy concept(s) values to clipboard.");
            }
        }

        /// <summary>
        /// Copies each selected item as name, tab, value and a newline. For example, a property
        /// "Status" with value "Active" gives "Status", a tab, "Active" and a newline.
        /// </summary>
        private void OnConceptCopyAll(object sender, EventArgs e)
        {
            try
            {
                ListView listViewObj = this._contextListViewObj;

                // for all the others return nothing
                if (!(this._propertiesListView.Equals(listViewObj) ||
                    this._associationsListView.Equals(listViewObj) ||
                    this._inverseAssociationsListView.Equals(listViewObj)))
                {
                    // Only the lists with a value column are accepted; others leave the clipboard
                    // unchanged.
                    return;
                }

                string strTobeCopied = string.Empty;
                foreach( ListViewItem item in listViewObj.SelectedItems )
                {
                    strTobeCopied += item.Text + "\t" + item.SubItems[1].Text +
                        Environment.NewLine;
                }

                // All lines are placed on the clipboard as one text block.
                Clipboard.SetDataObject(strTobeCopied, true);
            }
            catch (Exception ex)
            {
                this._errorHandler.HandleException(ex,
                    "Fail to copy concept(s) name and value pair to clipboard.");
            }
        }

        /// <summary>
        /// Selects every item in the remembered list.
        /// </summary>
        private void OnConceptSelectAll(object sender, EventArgs e)
        {
            try
            {
                ListView listViewObj = this._contextListViewObj;

                // Wrapping the loop in BeginUpdate and EndUpdate redraws the list once instead of
                // once per item.
                listViewObj.BeginUpdate();
                foreach (ListViewItem item in listViewObj.Items)
                {
                    item.Selected = true;
                }
                listViewObj.EndUpdate();
            }
            catch (Exception ex)
            {
                this._errorHandler.HandleException(ex,
                    "Fail to select all.");
            }
        }

        /// <summary>
        /// Menu handler that adds every selected item of the remembered list to the selected
        /// concepts. It shares its name with the integer overloads below, which do the work.
        /// </summary>
        private void OnConceptAdd(object sender, EventArgs e)
        { 
            try
            {
                // get the concept
                ListView listViewObj = this._contextListViewObj;
                string[] concept;
                // Association tags give the namespace id at element 1 and the concept id at
                // element 2.
                if (this._associationsListView.Equals(listViewObj) ||
                    this._inverseAssociationsListView.Equals(listViewObj))
                {
                    // Unlike Go To, this loop does not stop early, so every selected item is
                    // added.
                    foreach( ListViewItem item in listViewObj.SelectedItems )
                    {
                        concept = (string[]) item.Tag;
                        this.OnConceptAdd(sender, 
                            Convert.ToInt32(concept[1]),
                            Convert.ToInt32(concept[2]));
                    }
                }
                else
                {
                    // Every other list uses the hierarchy layout: element 2 is the namespace id
                    // and element 1 the concept id.
                    foreach( ListViewItem item in listViewObj.SelectedItems )
                    {
                        concept = (string[]) item.Tag;
                        this.OnConceptAdd(sender,
                            Convert.ToInt32(concept[2]),
                            Convert.ToInt32(concept[1]));
                    }
                }
            }
            catch (Exception ex)
            {
                // A failure part way leaves the items added so far in place.
                this._errorHandler.HandleException(ex,
                    "Fail to add concept to selected concepts.");
            }
        }

        /// <summary>
        /// Make sure that if they exit from the desire to save, that they
        /// are notified that they have not done so, confirmation will ask
        /// if they are sure that they want to exit and not save their work.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OnClosing(object sender, 
            System.ComponentModel.CancelEventArgs e)
        {
            // Asks for confirmation only when _bModified is set. Any answer other than Yes cancels
            // the close. Otherwise the docking layout is saved to the file that InitializeObjects
            // reads on the next start.
            try
            {
                if (this._bModified)
                {
                    if (DialogResult.Yes != MessageBox.Show("Are you sure you wish to exit and lose your changes?",
                        GlobalSettings.DTSBrowserTitle,
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Question))
                    {
                        // Setting Cancel keeps the form open and also skips the layout save.
                        e.Cancel = true;
                        return;
                    }
                }

                // update the state of the docking manager
                if (_dockingManager != null)
                {
                    // The layout is saved on every close that is not cancelled, including Exit
                    // without saving.
                    _dockingManager.SaveConfigToFile(GlobalSettings.DtsBrowserDockingConfigFile);
                }
            }
            catch (Exception ex)
            {
                // do nothing we are already exiting
                ex.ToString();
            }
        }

        #endregion Event Handlers

        #region Public Interface

        /// <summary>
        /// Add the new concept
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="iNamespaceId"></param>
        /// <param name="iConceptId"></param>
        private void OnConceptAdd(object sender, int iNamespaceId, int iConceptId)
        {
            // User-driven adds are not template loads, so they mark the selection as modified.
            OnConceptAdd(sender, iNamespaceId, iConceptId, false);
        }

        /// <summary>
        /// Adds one concept to the selected concepts window unless it is already there, fetching it
        /// from the server first. The content is then shown, and the modified flag is set only for
        /// non-template adds.
        /// </summary>
        private void OnConceptAdd(object sender, int iNamespaceId, int iConceptId, 
            bool bTemplate)
        {
            try
            {
                // insure that this is not a duplicate
                if (_selectedConceptsForm.ContainsConcept(
                    iConceptId, iNamespaceId))
                {
                    // Duplicates return before any server call, so the list never holds the same
                    // concept twice. Note that ContainsConcept takes the concept id first.
                    return;
                }

                // The wait cursor covers the server fetch and the add.
                Cursor.Current = Cursors.WaitCursor;

                // get the concept
                ConceptInfo cInfo = _ngssHelper.GetConceptInfo(iConceptId, iNamespaceId);
                // The template flag is passed on, so the selected concepts window can tell loaded
                // concepts from ones the user picked.
                this._selectedConceptsForm.AddConcept(cInfo, bTemplate);
                // The selected concepts window is brought forward on every successful add.
                this.ShowContent(_selectedConceptsContent);

                Cursor.Current = Cursors.Default;

                // set the modified flag
                if (!bTemplate)
                {
                    // Template loads from AddSelectedConcepts leave the flag clear, so loading
                    // alone does not make closing ask for confirmation.
                    this._bModified = true;
                }
            }
            catch (Exception ex)
            {
                Cursor.Current = Cursors.Default;

                // The default cursor is restored before reporting, and the concept is not added.
                this._errorHandler.HandleException(ex, "Fail to add concept to template.");
            }
        }

        /// <summary>
        /// Returns whatever the selected concepts window currently holds; it is used after the
        /// dialog closes.
        /// </summary>
        public ConceptInfo[] GetSelectedConcepts()
        {
            return(this._selectedConceptsForm.GetSelectedConcepts());
        }

        /// <summary>
        /// Loads a list of concepts as template entries, showing a progress dialog. Each element
        /// must be a string array with the concept id at element 0 and the namespace id at element
        /// 1. A null list does nothing.
        /// </summary>
        public void AddSelectedConcepts(ArrayList conceptArray)
        {
            // Declared outside the try so the catch can dispose it.
            StatusDialog newStatusForm = null;

            try
            {
                // A null list returns before any dialog is created.
                if (conceptArray == null)
                {
                    return;
                }

                newStatusForm = new StatusDialog();
                // The progress range runs from 0 to the number of concepts, one step per concept.
                newStatusForm.ProgressIncrement = 0;
                newStatusForm.ProgressMin = 0;
                newStatusForm.ProgressMax = conceptArray.Count;
                newStatusForm.ProgressValue = 0;
                newStatusForm.ProgressStep = 1;
                // Owned by this form, as in the constructor, so the dialog follows it.
                AddOwnedForm(newStatusForm);
                newStatusForm.Show();
                newStatusForm.BringToFront();

                // Create the components
                newStatusForm.Message = "Loading concept(s) from template...";

                // Each entry is added with the template flag set, so the modified flag stays
                // clear. Entries already in the list are skipped by the duplicate check.
                foreach( string[] concept in conceptArray )
                {
                    this.OnConceptAdd(this,
                        Convert.ToInt32(concept[1]),
                        Convert.ToInt32(concept[0]),
                        true);
                    newStatusForm.ProgressIncrement = 1;
                }

                // show first object from the template
                if (conceptArray.Count > 1)
                {
                    // When the list has more than one entry, the first entry is fetched again and
                    // displayed after all are added.
                    string[] concept = (string[]) conceptArray[0];
                    this.OnConceptSelected(this,
                        Convert.ToInt32(concept[1]),
                        Convert.ToInt32(concept[0]));
                }

                newStatusForm.Dispose();
            }
            catch (Exception ex)
            {
                // Errors are not reported; the load stops where it failed and the dialog is
                // disposed.
                ex.ToString();

                if (newStatusForm != null)
                {
                    newStatusForm.Dispose();
                }
            }
        }

        #endregion Public Interface

        #region Navigation Menu Methods

        /// <summary>
        /// Handles a click on a back or forward history entry. It reads the 1-based history number
        /// from the entry text, shows that concept and rebuilds both menus.
        /// </summary>
        private void OnHistoryContextMenuClicked(object sender, EventArgs e)
        {
            try
            {
                // sender is a menu item built by SetHistoryButtonContextMenus.
                MenuItem item = (MenuItem) sender;
                // item.Index is the item's position within its own menu, not its history number;
                // it is only checked against the history size here.
                if (this._conceptHistoryArray.Count <= item.Index ||
                    item.Index < 0)
                {
                    return;
                }

                // get the index of the concept to go to
                int iCIndex = Convert.ToInt32(
                    item.Text.Substring(1, item.Text.IndexOf(" ") - 1));

                // get the concept to goto
                ConceptInfo cInfo = 
                    (ConceptInfo) 
                    _conceptHistoryArray[iCIndex - 1];
                // The number comes from the text: "&3 Name" gives Substring(1, 1), which is "3",
                // so history index 2 is shown. DisplayConcept will not add it again because the
                // same object is already in the history.
                DisplayConcept(cInfo);

                // re-setup all the menus
                SetHistoryButtonContextMenus();
            }
            catch (Exception ex)
            {
                // Errors such as unparsable text are ignored.
                ex.ToString();
            }
        }

        /// <summary>
        /// Maintains a history of concepts that were added to the control
        /// </summary>
        /// <param name="cInfo"></param>
        private void AddToConceptHistory(ConceptInfo cInfo)
        {
            // Appends a concept to the history only when it is not already present, trims the
            // oldest entry once the history is over the limit, and rebuilds the navigation menus.
            try
            {
                // Revisiting a known concept leaves the history order alone, which lets back and
                // forward walk the existing list.
                if (!this._conceptHistoryArray.Contains(cInfo))
                {
                    // The trim happens before the add when Count is greater than HistoryMax. With
                    // HistoryMax 10, a history of 11 drops one and grows back to 11, so it holds
                    // at most HistoryMax + 1 entries.
                    if (this._conceptHistoryArray.Count >
                        GlobalSettings.HistoryMax)
                    {
                        // Removing index 0 shifts every later entry down, which is why the menus
                        // are rebuilt.
                        this._conceptHistoryArray.RemoveAt(0);
                    }
                    // New concepts always go at the end, so a concept reached by going back and
                    // then opening a new one is placed after all existing entries.
                    this._conceptHistoryArray.Add(cInfo);

                    // re-setup the context menus for the back and forward buttons
                    SetHistoryButtonContextMenus();
                }
            }
            catch (Exception ex)
            {
                this._errorHandler.HandleException(ex,
                    "Fail to add concept to history.");
            }
        }

        /// <summary>
        /// Setup back and forward button context menus
        /// </summary>
        private void SetHistoryButtonContextMenus()
        {
            // Rebuilds the back and forward drop-down menus from the history. Entries before the
            // current concept go to the back menu and entries after it to the forward menu; the
            // current one is left out. Each label starts with "&" and the 1-based history
            // position.
            try
            {
                // go through the history to create context menus
                int i = 0;
                // IndexOf returns -1 when the current concept is not in the history. Then no index
                // is below it, and every entry lands in the forward menu.
                int iCurIndex = this._conceptHistoryArray.IndexOf(
                    this._currentConceptInfo);
                MenuItem newMenuItem = null;

                // empty out each menu
                this._backConceptContextMenu.MenuItems.Clear();
                // Both menus are emptied first, which also removes the designer placeholders.
                this._forwardConceptContextMenu.MenuItems.Clear();

                // For example, with history A, B, C and B current, the back menu gets "&1 A" and
                // the forward menu gets "&3 C".
                foreach( ConceptInfo cInfo in this._conceptHistoryArray )
                {
                    if (i < iCurIndex)
                    {
                        // create a context menu
                        newMenuItem = new MenuItem(
                            "&" + (i + 1).ToString() + 
                            " " + cInfo.Name, 
                            new EventHandler(this.OnHistoryContextMenuClicked));

                        // add it to the back button context menu
                        this._backConceptContextMenu.MenuItems.Add(newMenuItem);

                        // assign it a picture
                        GlobalSettings.MenuCtrl.AddPicture(newMenuItem, 0);
                    }
                    else if (i > iCurIndex)
                    {
                        // create a context menu
                        newMenuItem = new MenuItem(
                            "&" + (i + 1).ToString() + 
                            " " + cInfo.Name, 
                            new EventHandler(this.OnHistoryContextMenuClicked));

                        // add it to the forward button context menu
                        this._forwardConceptContextMenu.MenuItems.Add(
                            newMenuItem);

                        // assign it a picture
                        GlobalSettings.MenuCtrl.AddPicture(newMenuItem, 0);
                    }

                    // increment the counter
                    i++;
                }

                // Start is called after the items are added, so the menu control draws the new
                // entries.
                GlobalSettings.MenuCtrl.Start(this._backConceptContextMenu);
                GlobalSettings.MenuCtrl.Start(this._forwardConceptContextMenu);
            }
            catch (Exception ex)
            {
                this._errorHandler.HandleException(ex,
                    "Fail to create navigation history menus");
            }
        }
        #endregion Navigation Menu Methods
        #region Toolbar Methods

        /// <summary>
        /// Handle main toolbar button clicks
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OnMainToolbarButtonClick(object sender,
            System.Windows.Forms.ToolBarButtonClickEventArgs e)
        {
            // Dispatches a click from either toolbar by comparing the clicked button with each
            // field. An unmatched button throws into the catch, which reports it.
            try
            {
                // Back shows the history entry before the current one and then rebuilds the menus.
                // Displaying a known entry does not reorder the history.
                if (e.Button.Equals((this._backConceptTBButton)))
                {
                    // i is the current position; at 0 or -1 there is nothing earlier, so no
                    // concept changes.
                    int i = this._conceptHistoryArray.IndexOf(
                        this._currentConceptInfo);
                    // For example, with history A, B, C and C current, i is 2 and B is displayed.
                    if (i > 0)
                    {
                        // get the concept to goto
                        ConceptInfo cInfo = 
                            (ConceptInfo) this._conceptHistoryArray[i-1];
                        DisplayConcept(cInfo);
                    }

                    // The menus are rebuilt because the current position moved, which changes how
                    // entries split between back and forward.
                    this.SetHistoryButtonContextMenus();
                }
                else if (e.Button.Equals((this._fowardConceptTBButton)))
                {
                    // Forward shows the history entry after the current one.
                    int i = this._conceptHistoryArray.IndexOf(
                        this._currentConceptInfo);
                    // The menus are rebuilt afterwards, as for back.
                    if ((i > -1) &&
                        (i < this._conceptHistoryArray.Count))
                    {
                        // get the concept to goto
                        ConceptInfo cInfo = 
                            (ConceptInfo) this._conceptHistoryArray[i+1];
                        DisplayConcept(cInfo);
                    }

                    this.SetHistoryButtonContextMenus();
                }
                else if (e.Button.Equals((this._searchConceptTBButton)))
                {
                    // get the searchCriteria form and bring it to 
                    // the front
                    this.ShowContent(this._searchCriteriaContent);
                }
                else if (e.Button.Equals((this._browserConceptTBButton)))
                {
                    // get the namespaceConcept tree form and bring it 
                    // to the front
                    this.ShowContent(this._namepaceTreeContent);
                }
                else if (e.Button.Equals((this._resultsConceptTBButton)))
                {
                    // get the results form and bring it
                    // to the front
                    this.ShowContent(this._searchResultsContent);
                }
                else if (e.Button.Equals((this._addConceptTBButton)))
                {
                    // Adds the displayed concept. The button is enabled only by
                    // EnableConceptToolbarButtons, after a concept has been displayed.
                    this.OnConceptAdd(this, 
                        this._currentConceptInfo.NamespaceId,
                        this._currentConceptInfo.Id);
                    // Re-evaluates the buttons, so add turns off and remove turns on now that the
                    // concept is in the selection.
                    this.EnableConceptToolbarButtons(true);
                }
                else if (e.Button.Equals((this._removeConceptTBButton)))
                {
                    // Remove needs a current concept, because it identifies the entry by the
                    // current id and namespace.
                    if (this._currentConceptInfo == null)
                    {
                        return;
                    }

                    this._selectedConceptsForm.RemoveConcept(
                        this._currentConceptInfo.Id,
                        this._currentConceptInfo.NamespaceId);
                    // A removal always counts as a change, including removal of a template-loaded
                    // concept.
                    this._bModified = true;
                    // Re-evaluating swaps the buttons back: add on, remove off.
                    this.EnableConceptToolbarButtons(true);
                }
                else if (e.Button.Equals((this._refreshConceptTBButton)))
                {
                    // Refresh fetches the current concept again from the server. The new object
                    // may not match the history entry, depending on ConceptInfo equality.
                    this.OnConceptSelected(this, 
                        this._currentConceptInfo.NamespaceId, 
                        this._currentConceptInfo.Id);
                }
                else if (e.Button.Equals((this._templateConceptsTBButton)))
                {
                    // get the selected concept form and bring it to 
                    // the front
                    this.ShowContent(this._selectedConceptsContent);
                }
                else if (e.Button.Equals((this._saveCloseTBButton)))
                {
                    // Save and Close takes the same path as the File menu's Exit and Save.
                    this.OnFileExitAndSave(this, System.EventArgs.Empty);
                }
                else
                {
                    throw new Exception("Unknown or unhandled button clicked.");
                }
            }
            catch (Exception ex)
            {
                // Any handler failure, including the unknown-button exception, is reported here.
                this._errorHandler.HandleException(ex,
                    "Fail to handle main toolbar button click event.");
            }
        }

        /// <summary>
        /// Sets the add, remove and refresh buttons to bEnable, then lets selection membership
        /// override add and remove when a concept is current. Back is enabled when the current
        /// concept has an earlier history entry, and forward when it has a later one.
        /// </summary>
        private void EnableConceptToolbarButtons(bool bEnable)
        {
            try
            {
                // Both navigation flags stay false when the history is empty or the current
                // concept is not in it.
                bool bBack = false;
                bool bForward = false;

                // enable the concept buttons
                this._addConceptTBButton.Enabled = bEnable;
                this._removeConceptTBButton.Enabled = bEnable;
                this._refreshConceptTBButton.Enabled = bEnable;

                // When a concept is current, the buttons follow membership even if bEnable was
                // false, so exactly one of add and remove is enabled.
                if (this._currentConceptInfo != null)
                {
                    if (this._selectedConceptsForm.ContainsConcept(
                        this._currentConceptInfo.Id,
                        this._currentConceptInfo.NamespaceId))
                    {
                        this._removeConceptTBButton.Enabled = true;
                        this._addConceptTBButton.Enabled = false;
                    }
                    else
                    {
                        this._removeConceptTBButton.Enabled = false;
                        this._addConceptTBButton.Enabled = true;
                    }
                }
                // For example, a history of three with the current concept at index 2 gives back
                // on and forward off; at index 0 it is the reverse.
                if (this._conceptHistoryArray.Count > 0)
                {
                    int i = -1;
                    if (this._conceptHistoryArray.Contains(
                        this._currentConceptInfo))
                    {
                        i = this._conceptHistoryArray.IndexOf(
                            this._currentConceptInfo);
                    }

                    if (i > 0)
                    {
                        bBack = true;
                    }

                    // Forward needs a valid position with at least one entry after it.
                    if ((i < this._conceptHistoryArray.Count-1) &&
                        (i > -1))
                    {
                        bForward = true;
                    }
                }

                // enable the navigation buttons
                this._backConceptTBButton.Enabled = bBack;
                this._fowardConceptTBButton.Enabled = bForward;
            }
            catch (Exception ex)
            {
                // Errors here are ignored, leaving the buttons as they were last set.
                ex.ToString();
            }
        }

        #endregion Toolbar Methods

        #region Main Menu 

        /// <summary>
        /// Exit and save
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OnFileExitAndSave(object sender, System.EventArgs e)
        {
            // Clears the modified flag so OnClosing will not ask for confirmation, closes the form
            // and records OK as its DialogResult.
            try
            {
                // This must come before Close, because Close raises the Closing event that reads
                // the flag.
                this._bModified = false;
                this.Close();
                this.DialogResult = DialogResult.OK;
            }
            catch (Exception ex)
            {
                this._errorHandler.HandleException(ex, "Fail to exit and save.");
            }
        }

        /// <summary>
        /// Closes without clearing the modified flag, so unsaved changes still trigger the
        /// confirmation in OnClosing. It records Cancel as the DialogResult.
        /// </summary>
        private void OnFileExit(object sender, System.EventArgs e)
        {
            try
            {
                this.Close();
                this.DialogResult = DialogResult.Cancel;
            }
            catch (Exception ex)
            {
                // do nothing
                ex.ToString();
            }
        }

        /// <summary>
        /// Shows the about dialog modally; any error is ignored.
        /// </summary>
        private void OnHelpAbout(object sender, System.EventArgs e)
        {
            try
            {
                AboutForm aForm = new AboutForm();
                aForm.ShowDialog();
            }
            catch (Exception ex)
            {
                // do nothing
                ex.ToString();
            }
        }

        #endregion 

	}
}
