/*
 * Implements a modal Windows Forms dialog for browsing documents and folders held through
 * DatabaseHelper, in one of several modes chosen by DIALOG_TYPE: open, save, generate, select, or
 * template select. The constructor builds the folder tree, then loads the current folder's
 * documents, the categories and the generator list. Every tree node and list row carries a
 * TagObject whose Value gives the kind ("TS" for template-set nodes, "DF" for folders, "D" for
 * documents) and whose Data holds the id, and most handlers branch on that kind. Tree selection
 * updates _currentFolderId and _currentNode and reloads the list. Context menus, drag and drop,
 * and clipboard cut/paste move items, gated by the _bAllow* flags that the generate and template
 * modes clear. Results are read back through the public properties after the form closes, and
 * _allowClose lets OnClosing veto one close when validation fails.
 */
using System;
using System.Runtime.InteropServices;
using System.Resources;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using GalraNo.EMR.Contracts;
using GalraNo.Controls;
using System.IO;

namespace GalraNo.EMR.Dialogs.Documents
{
	public class DocumentFileDialog : System.Windows.Forms.Form
	{
		#region Data

        /// <summary>
        /// Mutable holder for four option flags. OnLoad copies them into the checkboxes.
        /// OpenOrOfflineClicked and bnOffline_Click write back to it, and they only ever set a flag
        /// to true, never clear it.
        /// </summary>
        public class Settings
        {
            bool m_bOfflineSelected = false;
            bool m_bPrint = false;
            bool m_bSave = false;
            bool m_bNextMD = false;

            /// <summary>
            /// When this is true at load time, OnLoad leaves ckPrint unchecked whatever Print
            /// holds.
            /// </summary>
            public bool Offline
            {
                get { return m_bOfflineSelected; }
                set 
                {
                    m_bOfflineSelected = value; 
                }
            }
            public bool Print
            {
                get { return m_bPrint; }
                set
                {
                    m_bPrint = value;
                }
            }
            public bool Save
            {
                get { return m_bSave; }
                set
                {
                    m_bSave = value;
                }
            }

            public bool NextMD
            {
                get { return m_bNextMD; }
                set
                {
                    m_bNextMD = value;
                }
            }
        }

		/// <summary>
		/// Placeholder entries that PopulateGeneraters and OnGeneratorSelectionChanged put ahead of
		/// the real names. SelectedGenerator maps _sDefaultValue back to an empty string.
		/// </summary>
		private const string _sDefaultValue = "<Default>";
		private const string _sUserSelectValue = "<Prompt>";
		/// <summary>
		/// OnSaveLocationChanged compares the dropdown text with these two labels. The constructor
		/// adds only _saveToDatabase to the dropdown.
		/// </summary>
		private const string _saveToDatabase = "Save To System";
		private const string _saveToDisk = "Export To Disk";
        
		private ErrorHandler   _errorHandler = new ErrorHandler();
		private DatabaseHelper _dbHelper     = new DatabaseHelper();
		/// <summary>
		/// Configured in SetFormColors and attached to _documentListViewContextMenu through Attach.
		/// </summary>
		private NGMenus        _ngMenuControl = new NGMenus();
		private ArrayList      _folderItems = new ArrayList();

		/// <summary>
		/// Set in the constructor from the security permission. While it is false,
		/// CategoryListView_ItemCheck reverts every checkbox change the user makes.
		/// </summary>
		private bool		_canEditCategories = true;
		/// <summary>
		/// Row count of the last folder load that returned documents. It keeps its previous value
		/// when a folder comes back empty, because LoadDocumentList returns before assigning it.
		/// </summary>
		private int			_documentCount     = 0;
		/// <summary>
		/// Both arrays are sized to the selection count in OpenOrOfflineClicked. Only "D" rows fill
		/// slots, so trailing entries stay null when folder rows are also selected.
		/// </summary>
		private string[]	_selectedDocuments = null;
		private string[]		_selectedDocumentNames = null;
		private string  _selectedDocumentName = string.Empty;
		private SAVE_TYPE	_saveType   = SAVE_TYPE.ST_Database;
		/// <summary>
		/// One-shot veto flag. OnClosing cancels the close when this is false, then sets it back to
		/// true so the next close attempt succeeds.
		/// </summary>
		private bool        _allowClose = true;
		/// <summary>
		/// Id of the folder whose contents the list shows. It is set by InitializeDirectoryTree, by
		/// tree selection and by double-clicking a folder row.
		/// </summary>
		private string		_currentFolderId = null;
		private string _sPreviousDocumentTitle = string.Empty;
		private bool		_bAllowDeletion = true;
		private bool		_bAllowFileMove = true;
		private bool		_bAllowRename   = true;
		private bool		_bAllowCreation = true;
		/// <summary>
		/// Selected tree node. Its tag kind decides button and menu state, and it must be non-null
		/// before LoadDocumentList runs.
		/// </summary>
		private TreeNode    _currentNode = null;
		private TreeNode    _rootNode    = null;
		private TreeNode    _templateSets= null;
		private DIALOG_TYPE _dialogType;
	
		/// <summary>
		/// These colours also act as status markers. LoadDocumentList paints rows with them, and
		/// OpenOrOfflineClicked and OnListBoxMouseMove detect status by comparing ForeColor. The
		/// two values must therefore differ from each other and from the list's default text
		/// colour.
		/// </summary>
		private Color _uncompiledDocColor = Color.Gray;
		private Color _oldCompiledDocColor = Color.Blue;

		/// <summary>
		/// DocSettings returns this same instance, so values assigned through it before the form
		/// loads are the ones OnLoad pushes into the checkboxes.
		/// </summary>
		private DocumentFileDialog.Settings m_oSettings = new DocumentFileDialog.Settings();

		private System.Windows.Forms.Button _openButton;
		private System.Windows.Forms.Button _cancelButton;
		private System.Windows.Forms.Panel _documentViewPanel;
		private GalraNo.Controls.Grids.NGListView _documentListView;
		private System.Windows.Forms.ColumnHeader columnHeader1;
		private System.Windows.Forms.ColumnHeader columnHeader2;
		private System.Windows.Forms.ColumnHeader columnHeader3;
		private System.Windows.Forms.ImageList _largeImageList;
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.ImageList _smallImageList;
		private GalraNo.Controls.GradientPanel _fileOptionsPanel;
		private System.Windows.Forms.Label _messageLabel;
		private System.Windows.Forms.ContextMenu _displayContextMenu;
		private System.Windows.Forms.Button _displayListViewButton;
		private System.Windows.Forms.ToolTip _openDocumentToolTip;
		private System.Windows.Forms.ContextMenu _documentListViewContextMenu;
		private System.Windows.Forms.MenuItem menuItem1;
		private System.Windows.Forms.MenuItem _largeIconLVMenuItem;
		private System.Windows.Forms.MenuItem _iconLVMenuItem;
		private System.Windows.Forms.MenuItem _listIconLVMenuItem;
		private System.Windows.Forms.MenuItem _detailIconLVMenuItem;
		private System.Windows.Forms.MenuItem menuItem9;
		private System.Windows.Forms.MenuItem menuItem10;
		private System.Windows.Forms.MenuItem _refreshLVMenuItem;
		private System.Windows.Forms.MenuItem _deleteLVMenuItem;
		private GalraNo.Controls.GradientPanel _openPanel;
		private System.Windows.Forms.Button _saveButton;
		private System.Windows.Forms.Button _cancelSaveButton;
		private System.Windows.Forms.TextBox _saveFilenameTextBox;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.ComboBox _saveLocationDropDown;
		private GalraNo.Controls.GradientPanel _savePanel;
		private System.Windows.Forms.ColumnHeader columnHeader4;
		private System.Windows.Forms.ColumnHeader columnHeader5;
		private System.Windows.Forms.MenuItem _renameLVMenuItem;
		private System.Windows.Forms.MenuItem _unlockDocumentMenuItem;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label _ownerLabel;
		private System.Windows.Forms.Label _modifiedDateLabel;
		private System.Windows.Forms.Label _lockedByLabel;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Timer _fileDialogTimer;
		private System.Windows.Forms.MenuItem _newFolderMenuItem;
		private System.Windows.Forms.MenuItem _copyMenuItem;
		private System.Windows.Forms.MenuItem _pasteMenuItem;
		private System.Windows.Forms.MenuItem _cutMenuItem;
		private System.Windows.Forms.MenuItem menuItem3;
		private GalraNo.Controls.GradientPanel _topDocViewPanel;
		private GalraNo.Controls.GradientPanel _directoryViewPanel;
		private System.Windows.Forms.TreeView _directoryTreeView;
		private System.Windows.Forms.Splitter splitter1;
		private GalraNo.Controls.GradientPanel gradientPanel1;
		private System.Windows.Forms.Splitter splitter2;
		private GalraNo.Controls.GradientPanel _documentInfoPanel;
		private System.Windows.Forms.Label _documentNameLabel;
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.Label label8;
		private System.Windows.Forms.Label _createdDateLabel;
		private System.Windows.Forms.MenuItem _newMenuItem;
		private System.Windows.Forms.ContextMenu _directoryContextMenu;
		private System.Windows.Forms.MenuItem _dtNewFolderMenuItem;
		private System.Windows.Forms.MenuItem _dtDeleteFolderMenuItem;
		private System.Windows.Forms.MenuItem menuItem2;
		private System.Windows.Forms.MenuItem _dtRefreshFolderMenuItem;
		private System.Windows.Forms.MenuItem _dtRenameFolderMenuItem;
		private System.Windows.Forms.MenuItem _removeDocumentMenuItem;
		private System.Windows.Forms.TextBox _description;
		private System.Windows.Forms.TextBox _saveDescriptionTextBox;
		private System.Windows.Forms.Panel _generatorOptionPanel;
		private System.Windows.Forms.Label lblPrinter;
		private System.Windows.Forms.ComboBox _printerServerComboBox;
		private System.Windows.Forms.ComboBox _generateServerComboBox;
		private System.Windows.Forms.Label lblGenerateServer;
		private System.Windows.Forms.Panel _templateOptionPanel;
		private System.Windows.Forms.ComboBox _triggerPrinterComboBox;
		private System.Windows.Forms.ComboBox _triggerGeneratorComboBox;
		private System.Windows.Forms.Label lblPrinter2;
		private System.Windows.Forms.Label lblGenerator2;
		private System.Windows.Forms.Splitter splitter3;
		private System.Windows.Forms.Panel _categoryPanel;
		private System.Windows.Forms.ListView _categoryListView;
		private System.Windows.Forms.Label label12;
		private System.Windows.Forms.ColumnHeader columnHeader6;
		private System.Windows.Forms.ToolStrip toolStrip1;
		private System.Windows.Forms.ToolStripButton _dirUpButton;
		private System.Windows.Forms.ToolStripButton _newDirButton;
		private System.Windows.Forms.ToolStripButton _categoryShowButton;
		private System.Windows.Forms.Button bnOffline;
		private System.Windows.Forms.CheckBox ckOffline;
		private System.Windows.Forms.CheckBox ckPrint;
		private System.Windows.Forms.CheckBox ckSave;
		private System.Windows.Forms.CheckBox ckNextMD;
		private System.Windows.Forms.MenuItem _propertiesLVMenuItem;

		#endregion

		#region Form Initilization

        // Set this to DT_TEMPLATE_SELECT if invoked from Trigger Doc dlg
        private DIALOG_TYPE m_dtInitialDialogType = DIALOG_TYPE.DT_GENERATE_OPEN;
		/// <summary>
		/// Order matters here. DialogType must be set before PopulateGeneraters and the combo
		/// defaults, which pick their combo box from _dialogType. InitializeDirectoryTree must run
		/// before LoadDocumentList, which reads _currentNode. Helper failures arrive wrapped and
		/// are reported here, leaving the dialog partly filled.
		/// </summary>
		protected DocumentFileDialog(DIALOG_TYPE dt)
		{
			try
			{
				InitializeComponent();
                // Makes any close that no button decides return Cancel.
                this.DialogResult = DialogResult.Cancel;
                // These run before DialogType is assigned, so the generate and template-select
                // modes can still switch label editing back off.
                _documentListView.LabelEdit = true;
                _documentListView.GridLines = false;

                // Only the DT_TEMPLATE_SELECT branch of the DialogType setter makes this panel
                // visible again.
                _templateOptionPanel.Visible = false;

                // Kept apart from _dialogType because SetVisibleControls picks its combo pair from
                // the type the dialog was constructed with.
                m_dtInitialDialogType = dt;

				this.DialogType = dt;
				SetFormColors();
				InitializeDirectoryTree();
				LoadDocumentList();
				LoadCategories();
				PopulateGeneraters();
				// Only the database entry is added, and index 0 selects it, so SaveType stays
				// ST_Database unless set through the property.
				_saveLocationDropDown.Items.Add(_saveToDatabase);
				_saveLocationDropDown.SelectedIndex = 0;
				_directoryTreeView.Scrollable = true;
				// Restores the list view mode remembered in GlobalSettings. Each handler calls
				// SetDisplayMenuItemCheck, which writes the mode back. A remembered Tile view
				// matches no case and leaves the Details view set in InitializeComponent.
				switch(GlobalSettings.FileOpenSaveListView)
				{
					case System.Windows.Forms.View.Details:
						OnDisplayDetailsClicked(this, EventArgs.Empty);
						break;
					case System.Windows.Forms.View.LargeIcon:
						OnDisplayIconsClicked(this, EventArgs.Empty);
						break;
					case View.List:
						OnDisplayListClicked(this, EventArgs.Empty);
						break;
					case System.Windows.Forms.View.SmallIcon:
						OnDisplaySmallIconsClicked(this, EventArgs.Empty);
						break;
				}

				// Replaces the toolbar images loaded in InitializeComponent with entries of
				// _smallImageList, taken by index.
				this._dirUpButton.Image = _smallImageList.Images[5];
				this._newDirButton.Image = _smallImageList.Images[4];
				this._categoryShowButton.Image = _smallImageList.Images[7];

				// Default generator and printer names from the DOCUMENTS section of ngconfig.ini,
				// with an empty string when the key is absent.
				string sGenerateServer = GalraNo.EMR.Data.ProfileWrapper.GetPrivateProfileString("DOCUMENTS", "DEFAULT_GENERATOR", String.Empty, "ngconfig.ini");
				string sPrinterName = GalraNo.EMR.Data.ProfileWrapper.GetPrivateProfileString("DOCUMENTS", "DEFAULT_PRINTER", String.Empty, "ngconfig.ini");

				// DT_GENERATE_OPEN uses the generator panel's combos. Every other mode uses the
				// trigger combos, even when they are hidden.
				ComboBox boxToUse = (_dialogType == DIALOG_TYPE.DT_GENERATE_OPEN ? _generateServerComboBox : _triggerGeneratorComboBox);
				// On a DropDownList combo, assigning Text selects the item with matching text if
				// one exists.
				boxToUse.Text = sGenerateServer;
				// Called directly so the printer combo is refilled for whichever generator is now
				// selected before the default printer is applied to it.
				OnGeneratorSelectionChanged(this, EventArgs.Empty);
				boxToUse = (_dialogType == DIALOG_TYPE.DT_GENERATE_OPEN ? _printerServerComboBox : _triggerPrinterComboBox);
				boxToUse.Text = sPrinterName;

                if (!String.IsNullOrEmpty(GalraNo.EMR.Cache.CurrentEnv.user_id))
                {
                    GlobalSettings.UserId = GalraNo.EMR.Cache.CurrentEnv.user_id;
                }

                //set _canEditCategories depending on whether the user has permission to edit categories
                _canEditCategories = CanEditCategories();
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to bring up file dialog.");
			}
		}

        /// <summary>
        /// Drops references, clears the folder list and disposes the designer components before the
        /// base class disposes the controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                _errorHandler = null;
                _dbHelper = null;
                if (_folderItems != null)
                {
                    _folderItems.Clear();
                    _folderItems = null;
                }
                _selectedDocuments = null;
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

		#region Windows Form Designer generated code
		/// <summary>
		/// Builds the control tree, docking layout, menus and event wiring. The four sample rows
		/// placed in _categoryListView here are cleared when LoadCategories runs.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DocumentFileDialog));
			System.Windows.Forms.ListViewItem listViewItem1 = new System.Windows.Forms.ListViewItem("adfds");
			System.Windows.Forms.ListViewItem listViewItem2 = new System.Windows.Forms.ListViewItem("adsfads");
			System.Windows.Forms.ListViewItem listViewItem3 = new System.Windows.Forms.ListViewItem("ddddd");
			System.Windows.Forms.ListViewItem listViewItem4 = new System.Windows.Forms.ListViewItem("dddddddd");
			this._openPanel = new GalraNo.Controls.GradientPanel();
			this.ckNextMD = new System.Windows.Forms.CheckBox();
			this._openButton = new System.Windows.Forms.Button();
			this._cancelButton = new System.Windows.Forms.Button();
			this.ckPrint = new System.Windows.Forms.CheckBox();
			this.ckOffline = new System.Windows.Forms.CheckBox();
			this.ckSave = new System.Windows.Forms.CheckBox();
			this._templateOptionPanel = new System.Windows.Forms.Panel();
			this.lblPrinter2 = new System.Windows.Forms.Label();
			this.lblGenerator2 = new System.Windows.Forms.Label();
			this._triggerPrinterComboBox = new System.Windows.Forms.ComboBox();
			this._triggerGeneratorComboBox = new System.Windows.Forms.ComboBox();
			this._generatorOptionPanel = new System.Windows.Forms.Panel();
			this.lblPrinter = new System.Windows.Forms.Label();
			this._printerServerComboBox = new System.Windows.Forms.ComboBox();
			this._generateServerComboBox = new System.Windows.Forms.ComboBox();
			this.lblGenerateServer = new System.Windows.Forms.Label();
			this.bnOffline = new System.Windows.Forms.Button();
			this.label6 = new System.Windows.Forms.Label();
			this._lockedByLabel = new System.Windows.Forms.Label();
			this._modifiedDateLabel = new System.Windows.Forms.Label();
			this._ownerLabel = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this._documentViewPanel = new System.Windows.Forms.Panel();
			this._documentListView = new GalraNo.Controls.Grids.NGListView();
			this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
			this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
			this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
			this.columnHeader4 = new System.Windows.Forms.ColumnHeader();
			this.columnHeader5 = new System.Windows.Forms.ColumnHeader();
			this._largeImageList = new System.Windows.Forms.ImageList(this.components);
			this._smallImageList = new System.Windows.Forms.ImageList(this.components);
			this.splitter3 = new System.Windows.Forms.Splitter();
			this._categoryPanel = new System.Windows.Forms.Panel();
			this._categoryListView = new System.Windows.Forms.ListView();
			this.columnHeader6 = new System.Windows.Forms.ColumnHeader();
			this.label12 = new System.Windows.Forms.Label();
			this.splitter2 = new System.Windows.Forms.Splitter();
			this._documentInfoPanel = new GalraNo.Controls.GradientPanel();
			this._description = new System.Windows.Forms.TextBox();
			this.label8 = new System.Windows.Forms.Label();
			this._createdDateLabel = new System.Windows.Forms.Label();
			this.groupBox2 = new System.Windows.Forms.GroupBox();
			this._documentNameLabel = new System.Windows.Forms.Label();
			this._topDocViewPanel = new GalraNo.Controls.GradientPanel();
			this._displayListViewButton = new System.Windows.Forms.Button();
			this.splitter1 = new System.Windows.Forms.Splitter();
			this._directoryViewPanel = new GalraNo.Controls.GradientPanel();
			this._directoryTreeView = new System.Windows.Forms.TreeView();
			this.gradientPanel1 = new GalraNo.Controls.GradientPanel();
			this.toolStrip1 = new System.Windows.Forms.ToolStrip();
			this._dirUpButton = new System.Windows.Forms.ToolStripButton();
			this._newDirButton = new System.Windows.Forms.ToolStripButton();
			this._categoryShowButton = new System.Windows.Forms.ToolStripButton();
			this._fileOptionsPanel = new GalraNo.Controls.GradientPanel();
			this._messageLabel = new System.Windows.Forms.Label();
			this._displayContextMenu = new System.Windows.Forms.ContextMenu();
			this._openDocumentToolTip = new System.Windows.Forms.ToolTip(this.components);
			this._documentListViewContextMenu = new System.Windows.Forms.ContextMenu();
			this._newMenuItem = new System.Windows.Forms.MenuItem();
			this._newFolderMenuItem = new System.Windows.Forms.MenuItem();
			this.menuItem1 = new System.Windows.Forms.MenuItem();
			this._largeIconLVMenuItem = new System.Windows.Forms.MenuItem();
			this._iconLVMenuItem = new System.Windows.Forms.MenuItem();
			this._listIconLVMenuItem = new System.Windows.Forms.MenuItem();
			this._detailIconLVMenuItem = new System.Windows.Forms.MenuItem();
			this.menuItem3 = new System.Windows.Forms.MenuItem();
			this._copyMenuItem = new System.Windows.Forms.MenuItem();
			this._cutMenuItem = new System.Windows.Forms.MenuItem();
			this._pasteMenuItem = new System.Windows.Forms.MenuItem();
			this._removeDocumentMenuItem = new System.Windows.Forms.MenuItem();
			this._deleteLVMenuItem = new System.Windows.Forms.MenuItem();
			this._renameLVMenuItem = new System.Windows.Forms.MenuItem();
			this.menuItem10 = new System.Windows.Forms.MenuItem();
			this._unlockDocumentMenuItem = new System.Windows.Forms.MenuItem();
			this._refreshLVMenuItem = new System.Windows.Forms.MenuItem();
			this.menuItem9 = new System.Windows.Forms.MenuItem();
			this._propertiesLVMenuItem = new System.Windows.Forms.MenuItem();
			this._savePanel = new GalraNo.Controls.GradientPanel();
			this._saveDescriptionTextBox = new System.Windows.Forms.TextBox();
			this._cancelSaveButton = new System.Windows.Forms.Button();
			this._saveButton = new System.Windows.Forms.Button();
			this._saveLocationDropDown = new System.Windows.Forms.ComboBox();
			this.label2 = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this._saveFilenameTextBox = new System.Windows.Forms.TextBox();
			this._fileDialogTimer = new System.Windows.Forms.Timer(this.components);
			this._directoryContextMenu = new System.Windows.Forms.ContextMenu();
			this._dtNewFolderMenuItem = new System.Windows.Forms.MenuItem();
			this._dtRenameFolderMenuItem = new System.Windows.Forms.MenuItem();
			this._dtDeleteFolderMenuItem = new System.Windows.Forms.MenuItem();
			this.menuItem2 = new System.Windows.Forms.MenuItem();
			this._dtRefreshFolderMenuItem = new System.Windows.Forms.MenuItem();
			this._openPanel.SuspendLayout();
			this._templateOptionPanel.SuspendLayout();
			this._generatorOptionPanel.SuspendLayout();
			this._documentViewPanel.SuspendLayout();
			this._categoryPanel.SuspendLayout();
			this._documentInfoPanel.SuspendLayout();
			this._topDocViewPanel.SuspendLayout();
			this._directoryViewPanel.SuspendLayout();
			this.gradientPanel1.SuspendLayout();
			this.toolStrip1.SuspendLayout();
			this._fileOptionsPanel.SuspendLayout();
			this._savePanel.SuspendLayout();
			this.SuspendLayout();
			// 
			// _openPanel
			// 
			this._openPanel.ColorBegin = System.Drawing.Color.DarkSlateGray;
			this._openPanel.ColorEnd = System.Drawing.SystemColors.Control;
			this._openPanel.Controls.Add(this.ckNextMD);
			this._openPanel.Controls.Add(this._openButton);
			this._openPanel.Controls.Add(this._cancelButton);
			this._openPanel.Controls.Add(this.ckPrint);
			this._openPanel.Controls.Add(this.ckOffline);
			this._openPanel.Controls.Add(this.ckSave);
			this._openPanel.Controls.Add(this._templateOptionPanel);
			this._openPanel.Controls.Add(this._generatorOptionPanel);
			this._openPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
			this._openPanel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
			this._openPanel.Location = new System.Drawing.Point(0, 527);
			this._openPanel.MatchParentSize = false;
			this._openPanel.Name = "_openPanel";
			this._openPanel.NGBorderBeginColor = System.Drawing.Color.Black;
			this._openPanel.NGBorderWidth = 1;
			this._openPanel.RoundedEdgeRadius = 0;
			this._openPanel.Size = new System.Drawing.Size(792, 56);
			this._openPanel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._openPanel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._openPanel.TabIndex = 5;
			// 
			// ckNextMD
			// 
			this.ckNextMD.AutoSize = true;
			this.ckNextMD.BackColor = System.Drawing.Color.Transparent;
			this.ckNextMD.Location = new System.Drawing.Point(16, 33);
			this.ckNextMD.Name = "ckNextMD";
			this.ckNextMD.Size = new System.Drawing.Size(89, 17);
			this.ckNextMD.TabIndex = 16;
			this.ckNextMD.Text = "Patient Portal";
			this.ckNextMD.UseVisualStyleBackColor = false;
			this.ckNextMD.CheckedChanged += new System.EventHandler(this.ckNextMD_CheckedChanged);
			// 
			// _openButton
			// 
			this._openButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this._openButton.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._openButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this._openButton.Location = new System.Drawing.Point(712, 3);
			this._openButton.Name = "_openButton";
			this._openButton.Size = new System.Drawing.Size(75, 23);
			this._openButton.TabIndex = 0;
			this._openButton.Text = "Open";
			this._openButton.Click += new System.EventHandler(this.OnOpenClick);
			// 
			// _cancelButton
			// 
			this._cancelButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this._cancelButton.Location = new System.Drawing.Point(712, 29);
			this._cancelButton.Name = "_cancelButton";
			this._cancelButton.Size = new System.Drawing.Size(75, 23);
			this._cancelButton.TabIndex = 1;
			this._cancelButton.Text = "Cancel";
			this._cancelButton.Click += new System.EventHandler(this.OnCancelClick);
			// 
			// ckPrint
			// 
			this.ckPrint.AutoSize = true;
			this.ckPrint.BackColor = System.Drawing.Color.Transparent;
			this.ckPrint.Location = new System.Drawing.Point(129, 33);
			this.ckPrint.Name = "ckPrint";
			this.ckPrint.Size = new System.Drawing.Size(47, 17);
			this.ckPrint.TabIndex = 14;
			this.ckPrint.Text = "Print";
			this.ckPrint.UseVisualStyleBackColor = false;
			this.ckPrint.CheckedChanged += new System.EventHandler(this.ckPrint_CheckedChanged);
			// 
			// ckOffline
			// 
			this.ckOffline.AutoSize = true;
			this.ckOffline.BackColor = System.Drawing.Color.Transparent;
			this.ckOffline.Location = new System.Drawing.Point(16, 9);
			this.ckOffline.Name = "ckOffline";
			this.ckOffline.Size = new System.Drawing.Size(56, 17);
			this.ckOffline.TabIndex = 15;
			this.ckOffline.Text = "Offline";
			this.ckOffline.UseVisualStyleBackColor = false;
			this.ckOffline.CheckedChanged += new System.EventHandler(this.ckOffline_CheckedChanged);
			// 
			// ckSave
			// 
			this.ckSave.AutoSize = true;
			this.ckSave.BackColor = System.Drawing.Color.Transparent;
			this.ckSave.Location = new System.Drawing.Point(129, 9);
			this.ckSave.Name = "ckSave";
			this.ckSave.Size = new System.Drawing.Size(51, 17);
			this.ckSave.TabIndex = 13;
			this.ckSave.Text = "Save";
			this.ckSave.UseVisualStyleBackColor = false;
			// 
			// _templateOptionPanel
			// 
			this._templateOptionPanel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this._templateOptionPanel.BackColor = System.Drawing.Color.Transparent;
			this._templateOptionPanel.Controls.Add(this.lblPrinter2);
			this._templateOptionPanel.Controls.Add(this.lblGenerator2);
			this._templateOptionPanel.Controls.Add(this._triggerPrinterComboBox);
			this._templateOptionPanel.Controls.Add(this._triggerGeneratorComboBox);
			this._templateOptionPanel.Location = new System.Drawing.Point(186, 0);
			this._templateOptionPanel.Name = "_templateOptionPanel";
			this._templateOptionPanel.Size = new System.Drawing.Size(514, 56);
			this._templateOptionPanel.TabIndex = 7;
			// 
			// lblPrinter2
			// 
			this.lblPrinter2.AutoSize = true;
			this.lblPrinter2.Location = new System.Drawing.Point(4, 34);
			this.lblPrinter2.Name = "lblPrinter2";
			this.lblPrinter2.Size = new System.Drawing.Size(40, 13);
			this.lblPrinter2.TabIndex = 12;
			this.lblPrinter2.Text = "Printer:";
			// 
			// lblGenerator2
			// 
			this.lblGenerator2.AutoSize = true;
			this.lblGenerator2.Location = new System.Drawing.Point(4, 10);
			this.lblGenerator2.Name = "lblGenerator2";
			this.lblGenerator2.Size = new System.Drawing.Size(57, 13);
			this.lblGenerator2.TabIndex = 11;
			this.lblGenerator2.Text = "Generator:";
			// 
			// _triggerPrinterComboBox
			// 
			this._triggerPrinterComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this._triggerPrinterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._triggerPrinterComboBox.Location = new System.Drawing.Point(67, 29);
			this._triggerPrinterComboBox.Name = "_triggerPrinterComboBox";
			this._triggerPrinterComboBox.Size = new System.Drawing.Size(434, 21);
			this._triggerPrinterComboBox.TabIndex = 10;
			// 
			// _triggerGeneratorComboBox
			// 
			this._triggerGeneratorComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this._triggerGeneratorComboBox.BackColor = System.Drawing.SystemColors.Window;
			this._triggerGeneratorComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._triggerGeneratorComboBox.Location = new System.Drawing.Point(67, 5);
			this._triggerGeneratorComboBox.Name = "_triggerGeneratorComboBox";
			this._triggerGeneratorComboBox.Size = new System.Drawing.Size(434, 21);
			this._triggerGeneratorComboBox.TabIndex = 9;
			this._triggerGeneratorComboBox.SelectedIndexChanged += new System.EventHandler(this.OnGeneratorSelectionChanged);
			// 
			// _generatorOptionPanel
			// 
			this._generatorOptionPanel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this._generatorOptionPanel.BackColor = System.Drawing.Color.Transparent;
			this._generatorOptionPanel.Controls.Add(this.lblPrinter);
			this._generatorOptionPanel.Controls.Add(this._printerServerComboBox);
			this._generatorOptionPanel.Controls.Add(this._generateServerComboBox);
			this._generatorOptionPanel.Controls.Add(this.lblGenerateServer);
			this._generatorOptionPanel.Location = new System.Drawing.Point(186, 0);
			this._generatorOptionPanel.Name = "_generatorOptionPanel";
			this._generatorOptionPanel.Size = new System.Drawing.Size(514, 56);
			this._generatorOptionPanel.TabIndex = 6;
			// 
			// lblPrinter
			// 
			this.lblPrinter.BackColor = System.Drawing.Color.Transparent;
			this.lblPrinter.Location = new System.Drawing.Point(14, 35);
			this.lblPrinter.Name = "lblPrinter";
			this.lblPrinter.Size = new System.Drawing.Size(96, 16);
			this.lblPrinter.TabIndex = 9;
			this.lblPrinter.Text = "Printer:";
			// 
			// _printerServerComboBox
			// 
			this._printerServerComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this._printerServerComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._printerServerComboBox.Location = new System.Drawing.Point(116, 30);
			this._printerServerComboBox.Name = "_printerServerComboBox";
			this._printerServerComboBox.Size = new System.Drawing.Size(385, 21);
			this._printerServerComboBox.TabIndex = 8;
			// 
			// _generateServerComboBox
			// 
			this._generateServerComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this._generateServerComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._generateServerComboBox.Location = new System.Drawing.Point(116, 6);
			this._generateServerComboBox.Name = "_generateServerComboBox";
			this._generateServerComboBox.Size = new System.Drawing.Size(385, 21);
			this._generateServerComboBox.TabIndex = 7;
			this._generateServerComboBox.SelectedIndexChanged += new System.EventHandler(this.OnGeneratorSelectionChanged);
			// 
			// lblGenerateServer
			// 
			this.lblGenerateServer.BackColor = System.Drawing.Color.Transparent;
			this.lblGenerateServer.Location = new System.Drawing.Point(12, 11);
			this.lblGenerateServer.Name = "lblGenerateServer";
			this.lblGenerateServer.Size = new System.Drawing.Size(96, 16);
			this.lblGenerateServer.TabIndex = 6;
			this.lblGenerateServer.Text = "Generate Server:";
			// 
			// bnOffline
			// 
			this.bnOffline.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.bnOffline.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.bnOffline.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.bnOffline.Location = new System.Drawing.Point(638, 12);
			this.bnOffline.Name = "bnOffline";
			this.bnOffline.Size = new System.Drawing.Size(75, 23);
			this.bnOffline.TabIndex = 8;
			this.bnOffline.Text = "Offline";
			this.bnOffline.Visible = false;
			this.bnOffline.Click += new System.EventHandler(this.bnOffline_Click);
			// 
			// label6
			// 
			this.label6.BackColor = System.Drawing.Color.Transparent;
			this.label6.Location = new System.Drawing.Point(8, 3);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(64, 16);
			this.label6.TabIndex = 10;
			this.label6.Text = "Description:";
			// 
			// _lockedByLabel
			// 
			this._lockedByLabel.BackColor = System.Drawing.Color.Transparent;
			this._lockedByLabel.Location = new System.Drawing.Point(72, 69);
			this._lockedByLabel.Name = "_lockedByLabel";
			this._lockedByLabel.Size = new System.Drawing.Size(128, 16);
			this._lockedByLabel.TabIndex = 9;
			// 
			// _modifiedDateLabel
			// 
			this._modifiedDateLabel.BackColor = System.Drawing.Color.Transparent;
			this._modifiedDateLabel.Location = new System.Drawing.Point(296, 69);
			this._modifiedDateLabel.Name = "_modifiedDateLabel";
			this._modifiedDateLabel.Size = new System.Drawing.Size(237, 16);
			this._modifiedDateLabel.TabIndex = 8;
			// 
			// _ownerLabel
			// 
			this._ownerLabel.BackColor = System.Drawing.Color.Transparent;
			this._ownerLabel.Location = new System.Drawing.Point(72, 53);
			this._ownerLabel.Name = "_ownerLabel";
			this._ownerLabel.Size = new System.Drawing.Size(128, 16);
			this._ownerLabel.TabIndex = 7;
			// 
			// label5
			// 
			this.label5.BackColor = System.Drawing.Color.Transparent;
			this.label5.Location = new System.Drawing.Point(8, 69);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(64, 16);
			this.label5.TabIndex = 6;
			this.label5.Text = "Locked By:";
			// 
			// label4
			// 
			this.label4.BackColor = System.Drawing.Color.Transparent;
			this.label4.Location = new System.Drawing.Point(216, 69);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(80, 16);
			this.label4.TabIndex = 5;
			this.label4.Text = "Modified Date:";
			// 
			// label3
			// 
			this.label3.BackColor = System.Drawing.Color.Transparent;
			this.label3.Location = new System.Drawing.Point(8, 53);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(64, 16);
			this.label3.TabIndex = 4;
			this.label3.Text = "Owner:";
			// 
			// _documentViewPanel
			// 
			this._documentViewPanel.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
			this._documentViewPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this._documentViewPanel.Controls.Add(this._documentListView);
			this._documentViewPanel.Controls.Add(this.splitter3);
			this._documentViewPanel.Controls.Add(this._categoryPanel);
			this._documentViewPanel.Controls.Add(this.splitter2);
			this._documentViewPanel.Controls.Add(this._documentInfoPanel);
			this._documentViewPanel.Controls.Add(this._topDocViewPanel);
			this._documentViewPanel.Controls.Add(this.splitter1);
			this._documentViewPanel.Controls.Add(this._directoryViewPanel);
			this._documentViewPanel.Dock = System.Windows.Forms.DockStyle.Fill;
			this._documentViewPanel.Location = new System.Drawing.Point(0, 32);
			this._documentViewPanel.Name = "_documentViewPanel";
			this._documentViewPanel.Padding = new System.Windows.Forms.Padding(5);
			this._documentViewPanel.Size = new System.Drawing.Size(792, 495);
			this._documentViewPanel.TabIndex = 3;
			// 
			// _documentListView
			// 
			this._documentListView.AllowDrop = true;
			this._documentListView.AlternatingBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(245)))), ((int)(((byte)(245)))), ((int)(((byte)(254)))));
			this._documentListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
			this.columnHeader1,
			this.columnHeader2,
			this.columnHeader3,
			this.columnHeader4,
			this.columnHeader5});
			this._documentListView.Dock = System.Windows.Forms.DockStyle.Fill;
			this._documentListView.FullRowSelect = true;
			this._documentListView.GridLines = true;
			this._documentListView.HideSelection = false;
			this._documentListView.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this._documentListView.LabelEdit = true;
			this._documentListView.LargeImageList = this._largeImageList;
			this._documentListView.Location = new System.Drawing.Point(210, 37);
			this._documentListView.LockColumnSize = false;
			this._documentListView.Name = "_documentListView";
			this._documentListView.ShowColumnToolTips = false;
			this._documentListView.Size = new System.Drawing.Size(410, 352);
			this._documentListView.SmallImageList = this._smallImageList;
			this._documentListView.SortedColumn = 0;
			this._documentListView.TabIndex = 1;
			this._documentListView.UseCompatibleStateImageBehavior = false;
			this._documentListView.View = System.Windows.Forms.View.Details;
			this._documentListView.QueryContinueDrag += new System.Windows.Forms.QueryContinueDragEventHandler(this.OnDragQuery);
			this._documentListView.AfterLabelEdit += new System.Windows.Forms.LabelEditEventHandler(this.OnAfterLabelEdit);
			this._documentListView.SelectedIndexChanged += new System.EventHandler(this.OnSelectedIndexChanged);
			this._documentListView.DoubleClick += new System.EventHandler(this.OnFileListViewDoubleClicked);
			this._documentListView.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnMouseUpDocListView);
			this._documentListView.DragDrop += new System.Windows.Forms.DragEventHandler(this.OnDragDrop);
			this._documentListView.MouseMove += new System.Windows.Forms.MouseEventHandler(this.OnListBoxMouseMove);
			this._documentListView.DragEnter += new System.Windows.Forms.DragEventHandler(this.OnDragEnter);
			this._documentListView.KeyDown += new System.Windows.Forms.KeyEventHandler(this.OnKeyDown);
			this._documentListView.ItemDrag += new System.Windows.Forms.ItemDragEventHandler(this.OnItemDrag);
			// 
			// columnHeader1
			// 
			this.columnHeader1.Text = "Document";
			this.columnHeader1.Width = 200;
			// 
			// columnHeader2
			// 
			this.columnHeader2.Text = "Owner";
			this.columnHeader2.Width = 80;
			// 
			// columnHeader3
			// 
			this.columnHeader3.Text = "Date - Time";
			this.columnHeader3.Width = 150;
			// 
			// columnHeader4
			// 
			this.columnHeader4.Text = "Locked";
			// 
			// columnHeader5
			// 
			this.columnHeader5.Text = "Locked By";
			this.columnHeader5.Width = 80;
			// 
			// _largeImageList
			// 
			this._largeImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_largeImageList.ImageStream")));
			this._largeImageList.TransparentColor = System.Drawing.Color.Transparent;
			this._largeImageList.Images.SetKeyName(0, "");
			this._largeImageList.Images.SetKeyName(1, "");
			this._largeImageList.Images.SetKeyName(2, "");
			this._largeImageList.Images.SetKeyName(3, "");
			// 
			// _smallImageList
			// 
			this._smallImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_smallImageList.ImageStream")));
			this._smallImageList.TransparentColor = System.Drawing.Color.Transparent;
			this._smallImageList.Images.SetKeyName(0, "");
			this._smallImageList.Images.SetKeyName(1, "");
			this._smallImageList.Images.SetKeyName(2, "");
			this._smallImageList.Images.SetKeyName(3, "");
			this._smallImageList.Images.SetKeyName(4, "");
			this._smallImageList.Images.SetKeyName(5, "");
			this._smallImageList.Images.SetKeyName(6, "");
			this._smallImageList.Images.SetKeyName(7, "category.ico");
			// 
			// splitter3
			// 
			this.splitter3.Dock = System.Windows.Forms.DockStyle.Right;
			this.splitter3.Location = new System.Drawing.Point(620, 37);
			this.splitter3.Name = "splitter3";
			this.splitter3.Size = new System.Drawing.Size(5, 352);
			this.splitter3.TabIndex = 9;
			this.splitter3.TabStop = false;
			// 
			// _categoryPanel
			// 
			this._categoryPanel.BackColor = System.Drawing.Color.Transparent;
			this._categoryPanel.Controls.Add(this._categoryListView);
			this._categoryPanel.Controls.Add(this.label12);
			this._categoryPanel.Dock = System.Windows.Forms.DockStyle.Right;
			this._categoryPanel.Location = new System.Drawing.Point(625, 37);
			this._categoryPanel.Name = "_categoryPanel";
			this._categoryPanel.Size = new System.Drawing.Size(158, 352);
			this._categoryPanel.TabIndex = 10;
			// 
			// _categoryListView
			// 
			this._categoryListView.CheckBoxes = true;
			this._categoryListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
			this.columnHeader6});
			this._categoryListView.Dock = System.Windows.Forms.DockStyle.Fill;
			this._categoryListView.FullRowSelect = true;
			this._categoryListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
			this._categoryListView.HideSelection = false;
			listViewItem1.StateImageIndex = 0;
			listViewItem2.StateImageIndex = 0;
			listViewItem3.StateImageIndex = 0;
			listViewItem4.StateImageIndex = 0;
			this._categoryListView.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
			listViewItem1,
			listViewItem2,
			listViewItem3,
			listViewItem4});
			this._categoryListView.Location = new System.Drawing.Point(0, 13);
			this._categoryListView.Name = "_categoryListView";
			this._categoryListView.Size = new System.Drawing.Size(158, 339);
			this._categoryListView.Sorting = System.Windows.Forms.SortOrder.Ascending;
			this._categoryListView.TabIndex = 10;
			this._categoryListView.UseCompatibleStateImageBehavior = false;
			this._categoryListView.View = System.Windows.Forms.View.Details;
			// 
			// columnHeader6
			// 
			this.columnHeader6.Text = "Name";
			this.columnHeader6.Width = 198;
			// 
			// label12
			// 
			this.label12.AutoSize = true;
			this.label12.BackColor = System.Drawing.Color.Transparent;
			this.label12.Dock = System.Windows.Forms.DockStyle.Top;
			this.label12.Location = new System.Drawing.Point(0, 0);
			this.label12.Name = "label12";
			this.label12.Size = new System.Drawing.Size(60, 13);
			this.label12.TabIndex = 9;
			this.label12.Text = "Categories:";
			// 
			// splitter2
			// 
			this.splitter2.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.splitter2.Enabled = false;
			this.splitter2.Location = new System.Drawing.Point(210, 389);
			this.splitter2.Name = "splitter2";
			this.splitter2.Size = new System.Drawing.Size(573, 5);
			this.splitter2.TabIndex = 6;
			this.splitter2.TabStop = false;
			// 
			// _documentInfoPanel
			// 
			this._documentInfoPanel.AutoScroll = true;
			this._documentInfoPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this._documentInfoPanel.ColorBegin = System.Drawing.Color.White;
			this._documentInfoPanel.ColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(204)))), ((int)(((byte)(222)))));
			this._documentInfoPanel.Controls.Add(this._description);
			this._documentInfoPanel.Controls.Add(this.label8);
			this._documentInfoPanel.Controls.Add(this._createdDateLabel);
			this._documentInfoPanel.Controls.Add(this.groupBox2);
			this._documentInfoPanel.Controls.Add(this._documentNameLabel);
			this._documentInfoPanel.Controls.Add(this._ownerLabel);
			this._documentInfoPanel.Controls.Add(this.label5);
			this._documentInfoPanel.Controls.Add(this._lockedByLabel);
			this._documentInfoPanel.Controls.Add(this.label6);
			this._documentInfoPanel.Controls.Add(this.label3);
			this._documentInfoPanel.Controls.Add(this.label4);
			this._documentInfoPanel.Controls.Add(this._modifiedDateLabel);
			this._documentInfoPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
			this._documentInfoPanel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
			this._documentInfoPanel.Location = new System.Drawing.Point(210, 394);
			this._documentInfoPanel.MatchParentSize = false;
			this._documentInfoPanel.Name = "_documentInfoPanel";
			this._documentInfoPanel.NGBorderBeginColor = System.Drawing.Color.Black;
			this._documentInfoPanel.NGBorderWidth = 1;
			this._documentInfoPanel.RoundedEdgeRadius = 0;
			this._documentInfoPanel.Size = new System.Drawing.Size(573, 92);
			this._documentInfoPanel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._documentInfoPanel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._documentInfoPanel.TabIndex = 7;
			// 
			// _description
			// 
			this._description.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this._description.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this._description.Location = new System.Drawing.Point(8, 19);
			this._description.Multiline = true;
			this._description.Name = "_description";
			this._description.ReadOnly = true;
			this._description.Size = new System.Drawing.Size(441, 23);
			this._description.TabIndex = 54;
			// 
			// label8
			// 
			this.label8.BackColor = System.Drawing.Color.Transparent;
			this.label8.Location = new System.Drawing.Point(216, 53);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(80, 16);
			this.label8.TabIndex = 52;
			this.label8.Text = "Create Date:";
			// 
			// _createdDateLabel
			// 
			this._createdDateLabel.BackColor = System.Drawing.Color.Transparent;
			this._createdDateLabel.Location = new System.Drawing.Point(296, 53);
			this._createdDateLabel.Name = "_createdDateLabel";
			this._createdDateLabel.Size = new System.Drawing.Size(238, 16);
			this._createdDateLabel.TabIndex = 53;
			// 
			// groupBox2
			// 
			this.groupBox2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this.groupBox2.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
			this.groupBox2.Location = new System.Drawing.Point(8, 45);
			this.groupBox2.Name = "groupBox2";
			this.groupBox2.Size = new System.Drawing.Size(440, 3);
			this.groupBox2.TabIndex = 51;
			this.groupBox2.TabStop = false;
			// 
			// _documentNameLabel
			// 
			this._documentNameLabel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this._documentNameLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this._documentNameLabel.Location = new System.Drawing.Point(3, 107);
			this._documentNameLabel.Name = "_documentNameLabel";
			this._documentNameLabel.Size = new System.Drawing.Size(297, 16);
			this._documentNameLabel.TabIndex = 12;
			this._documentNameLabel.Visible = false;
			// 
			// _topDocViewPanel
			// 
			this._topDocViewPanel.BackColor = System.Drawing.Color.Transparent;
			this._topDocViewPanel.ColorBegin = System.Drawing.Color.Transparent;
			this._topDocViewPanel.ColorEnd = System.Drawing.Color.Transparent;
			this._topDocViewPanel.Controls.Add(this._displayListViewButton);
			this._topDocViewPanel.Dock = System.Windows.Forms.DockStyle.Top;
			this._topDocViewPanel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
			this._topDocViewPanel.Location = new System.Drawing.Point(210, 5);
			this._topDocViewPanel.MatchParentSize = false;
			this._topDocViewPanel.Name = "_topDocViewPanel";
			this._topDocViewPanel.NGBorderBeginColor = System.Drawing.Color.Black;
			this._topDocViewPanel.NGBorderWidth = 1;
			this._topDocViewPanel.Padding = new System.Windows.Forms.Padding(5);
			this._topDocViewPanel.RoundedEdgeRadius = 0;
			this._topDocViewPanel.Size = new System.Drawing.Size(573, 32);
			this._topDocViewPanel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._topDocViewPanel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._topDocViewPanel.TabIndex = 3;
			// 
			// _displayListViewButton
			// 
			this._displayListViewButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this._displayListViewButton.BackColor = System.Drawing.Color.Transparent;
			this._displayListViewButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this._displayListViewButton.ForeColor = System.Drawing.Color.Transparent;
			this._displayListViewButton.ImageIndex = 1;
			this._displayListViewButton.ImageList = this._largeImageList;
			this._displayListViewButton.Location = new System.Drawing.Point(538, 8);
			this._displayListViewButton.Name = "_displayListViewButton";
			this._displayListViewButton.Size = new System.Drawing.Size(25, 20);
			this._displayListViewButton.TabIndex = 7;
			this._openDocumentToolTip.SetToolTip(this._displayListViewButton, "Document Views");
			this._displayListViewButton.UseVisualStyleBackColor = false;
			this._displayListViewButton.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnMouseDownDisplayListView);
			// 
			// splitter1
			// 
			this.splitter1.Location = new System.Drawing.Point(205, 5);
			this.splitter1.Name = "splitter1";
			this.splitter1.Size = new System.Drawing.Size(5, 481);
			this.splitter1.TabIndex = 5;
			this.splitter1.TabStop = false;
			// 
			// _directoryViewPanel
			// 
			this._directoryViewPanel.ColorBegin = System.Drawing.Color.DarkSlateGray;
			this._directoryViewPanel.ColorEnd = System.Drawing.SystemColors.Control;
			this._directoryViewPanel.Controls.Add(this._directoryTreeView);
			this._directoryViewPanel.Controls.Add(this.gradientPanel1);
			this._directoryViewPanel.Dock = System.Windows.Forms.DockStyle.Left;
			this._directoryViewPanel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
			this._directoryViewPanel.Location = new System.Drawing.Point(5, 5);
			this._directoryViewPanel.MatchParentSize = false;
			this._directoryViewPanel.Name = "_directoryViewPanel";
			this._directoryViewPanel.NGBorderBeginColor = System.Drawing.Color.Black;
			this._directoryViewPanel.NGBorderWidth = 1;
			this._directoryViewPanel.Padding = new System.Windows.Forms.Padding(3);
			this._directoryViewPanel.RoundedEdgeRadius = 0;
			this._directoryViewPanel.Size = new System.Drawing.Size(200, 481);
			this._directoryViewPanel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._directoryViewPanel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._directoryViewPanel.TabIndex = 4;
			// 
			// _directoryTreeView
			// 
			this._directoryTreeView.AllowDrop = true;
			this._directoryTreeView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this._directoryTreeView.Dock = System.Windows.Forms.DockStyle.Fill;
			this._directoryTreeView.HideSelection = false;
			this._directoryTreeView.HotTracking = true;
			this._directoryTreeView.ImageIndex = 5;
			this._directoryTreeView.ImageList = this._smallImageList;
			this._directoryTreeView.LabelEdit = true;
			this._directoryTreeView.Location = new System.Drawing.Point(3, 32);
			this._directoryTreeView.Name = "_directoryTreeView";
			this._directoryTreeView.Scrollable = false;
			this._directoryTreeView.SelectedImageIndex = 6;
			this._directoryTreeView.ShowLines = false;
			this._directoryTreeView.ShowRootLines = false;
			this._directoryTreeView.Size = new System.Drawing.Size(194, 446);
			this._directoryTreeView.TabIndex = 0;
			this._directoryTreeView.QueryContinueDrag += new System.Windows.Forms.QueryContinueDragEventHandler(this.OnDragQueryDirectoryTree);
			this._directoryTreeView.AfterLabelEdit += new System.Windows.Forms.NodeLabelEditEventHandler(this.OnDirectoryLabelEditEnd);
			this._directoryTreeView.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnDirectoryTreeMouseUp);
			this._directoryTreeView.DragDrop += new System.Windows.Forms.DragEventHandler(this.OnDragDropDirectoryTree);
			this._directoryTreeView.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.OnDirectorySelectionChanged);
			this._directoryTreeView.DragEnter += new System.Windows.Forms.DragEventHandler(this.OnDragEnterDirectoryTree);
			// 
			// gradientPanel1
			// 
			this.gradientPanel1.ColorBegin = System.Drawing.Color.Transparent;
			this.gradientPanel1.ColorEnd = System.Drawing.Color.Transparent;
			this.gradientPanel1.Controls.Add(this.toolStrip1);
			this.gradientPanel1.Dock = System.Windows.Forms.DockStyle.Top;
			this.gradientPanel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
			this.gradientPanel1.Location = new System.Drawing.Point(3, 3);
			this.gradientPanel1.MatchParentSize = false;
			this.gradientPanel1.Name = "gradientPanel1";
			this.gradientPanel1.NGBorderBeginColor = System.Drawing.Color.Black;
			this.gradientPanel1.NGBorderWidth = 1;
			this.gradientPanel1.RoundedEdgeRadius = 0;
			this.gradientPanel1.Size = new System.Drawing.Size(194, 29);
			this.gradientPanel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientPanel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientPanel1.TabIndex = 4;
			// 
			// toolStrip1
			// 
			this.toolStrip1.BackColor = System.Drawing.Color.Transparent;
			this.toolStrip1.CanOverflow = false;
			this.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
			this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this._dirUpButton,
			this._newDirButton,
			this._categoryShowButton});
			this.toolStrip1.Location = new System.Drawing.Point(0, 0);
			this.toolStrip1.Name = "toolStrip1";
			this.toolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
			this.toolStrip1.Size = new System.Drawing.Size(194, 25);
			this.toolStrip1.Stretch = true;
			this.toolStrip1.TabIndex = 4;
			// 
			// _dirUpButton
			// 
			this._dirUpButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this._dirUpButton.Image = ((System.Drawing.Image)(resources.GetObject("_dirUpButton.Image")));
			this._dirUpButton.ImageTransparentColor = System.Drawing.Color.Magenta;
			this._dirUpButton.Name = "_dirUpButton";
			this._dirUpButton.Size = new System.Drawing.Size(23, 22);
			this._dirUpButton.ToolTipText = "Move up a directory";
			this._dirUpButton.Click += new System.EventHandler(this.OnDirectoryUp);
			// 
			// _newDirButton
			// 
			this._newDirButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this._newDirButton.Image = ((System.Drawing.Image)(resources.GetObject("_newDirButton.Image")));
			this._newDirButton.ImageTransparentColor = System.Drawing.Color.Magenta;
			this._newDirButton.Name = "_newDirButton";
			this._newDirButton.Size = new System.Drawing.Size(23, 22);
			this._newDirButton.ToolTipText = "Create a new folder";
			this._newDirButton.Click += new System.EventHandler(this.OnNewFolder);
			// 
			// _categoryShowButton
			// 
			this._categoryShowButton.Checked = true;
			this._categoryShowButton.CheckState = System.Windows.Forms.CheckState.Checked;
			this._categoryShowButton.Image = ((System.Drawing.Image)(resources.GetObject("_categoryShowButton.Image")));
			this._categoryShowButton.ImageTransparentColor = System.Drawing.Color.Magenta;
			this._categoryShowButton.Name = "_categoryShowButton";
			this._categoryShowButton.Size = new System.Drawing.Size(79, 22);
			this._categoryShowButton.Text = "Categories";
			this._categoryShowButton.ToolTipText = "Hide or show categories";
			this._categoryShowButton.Click += new System.EventHandler(this.OnCategoryHideShow);
			// 
			// _fileOptionsPanel
			// 
			this._fileOptionsPanel.ColorBegin = System.Drawing.Color.DarkSlateGray;
			this._fileOptionsPanel.ColorEnd = System.Drawing.SystemColors.Control;
			this._fileOptionsPanel.Controls.Add(this._messageLabel);
			this._fileOptionsPanel.Dock = System.Windows.Forms.DockStyle.Top;
			this._fileOptionsPanel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
			this._fileOptionsPanel.Location = new System.Drawing.Point(0, 0);
			this._fileOptionsPanel.MatchParentSize = false;
			this._fileOptionsPanel.Name = "_fileOptionsPanel";
			this._fileOptionsPanel.NGBorderBeginColor = System.Drawing.Color.Black;
			this._fileOptionsPanel.NGBorderWidth = 1;
			this._fileOptionsPanel.RoundedEdgeRadius = 0;
			this._fileOptionsPanel.Size = new System.Drawing.Size(792, 32);
			this._fileOptionsPanel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._fileOptionsPanel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._fileOptionsPanel.TabIndex = 5;
			// 
			// _messageLabel
			// 
			this._messageLabel.BackColor = System.Drawing.Color.Transparent;
			this._messageLabel.Location = new System.Drawing.Point(0, 0);
			this._messageLabel.Name = "_messageLabel";
			this._messageLabel.Size = new System.Drawing.Size(648, 32);
			this._messageLabel.TabIndex = 0;
			this._messageLabel.Text = "  Select a GalraNo Builder document to open.";
			this._messageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// _documentListViewContextMenu
			// 
			this._documentListViewContextMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
			this._newMenuItem,
			this.menuItem1,
			this.menuItem3,
			this._copyMenuItem,
			this._cutMenuItem,
			this._pasteMenuItem,
			this._removeDocumentMenuItem,
			this._deleteLVMenuItem,
			this._renameLVMenuItem,
			this.menuItem10,
			this._unlockDocumentMenuItem,
			this._refreshLVMenuItem,
			this.menuItem9,
			this._propertiesLVMenuItem});
			// 
			// _newMenuItem
			// 
			this._newMenuItem.Index = 0;
			this._newMenuItem.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
			this._newFolderMenuItem});
			this._newMenuItem.Text = "New";
			// 
			// _newFolderMenuItem
			// 
			this._newFolderMenuItem.Index = 0;
			this._newFolderMenuItem.Text = "Folder";
			this._newFolderMenuItem.Click += new System.EventHandler(this.OnNewFolder);
			// 
			// menuItem1
			// 
			this.menuItem1.Index = 1;
			this.menuItem1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
			this._largeIconLVMenuItem,
			this._iconLVMenuItem,
			this._listIconLVMenuItem,
			this._detailIconLVMenuItem});
			this.menuItem1.Text = "View";
			// 
			// _largeIconLVMenuItem
			// 
			this._largeIconLVMenuItem.Index = 0;
			this._largeIconLVMenuItem.RadioCheck = true;
			this._largeIconLVMenuItem.Text = "Large Icons";
			this._largeIconLVMenuItem.Click += new System.EventHandler(this.OnDisplayIconsClicked);
			// 
			// _iconLVMenuItem
			// 
			this._iconLVMenuItem.Index = 1;
			this._iconLVMenuItem.RadioCheck = true;
			this._iconLVMenuItem.Text = "Icons";
			this._iconLVMenuItem.Click += new System.EventHandler(this.OnDisplaySmallIconsClicked);
			// 
			// _listIconLVMenuItem
			// 
			this._listIconLVMenuItem.Index = 2;
			this._listIconLVMenuItem.RadioCheck = true;
			this._listIconLVMenuItem.Text = "List";
			this._listIconLVMenuItem.Click += new System.EventHandler(this.OnDisplayListClicked);
			// 
			// _detailIconLVMenuItem
			// 
			this._detailIconLVMenuItem.Index = 3;
			this._detailIconLVMenuItem.RadioCheck = true;
			this._detailIconLVMenuItem.Text = "Detail";
			this._detailIconLVMenuItem.Click += new System.EventHandler(this.OnDisplayDetailsClicked);
			// 
			// menuItem3
			// 
			this.menuItem3.Index = 2;
			this.menuItem3.Text = "-";
			// 
			// _copyMenuItem
			// 
			this._copyMenuItem.Index = 3;
			this._copyMenuItem.Text = "Copy";
			this._copyMenuItem.Click += new System.EventHandler(this.OnCopyMenuItem);
			// 
			// _cutMenuItem
			// 
			this._cutMenuItem.Index = 4;
			this._cutMenuItem.Text = "Cut";
			this._cutMenuItem.Click += new System.EventHandler(this.OnCutMenuItem);
			// 
			// _pasteMenuItem
			// 
			this._pasteMenuItem.Index = 5;
			this._pasteMenuItem.Text = "Paste";
			this._pasteMenuItem.Click += new System.EventHandler(this.OnPasteMenuItem);
			// 
			// _removeDocumentMenuItem
			// 
			this._removeDocumentMenuItem.Index = 6;
			this._removeDocumentMenuItem.Text = "Remove";
			this._removeDocumentMenuItem.Click += new System.EventHandler(this.OnRemoveDocument);
			// 
			// _deleteLVMenuItem
			// 
			this._deleteLVMenuItem.Index = 7;
			this._deleteLVMenuItem.Text = "Delete";
			this._deleteLVMenuItem.Click += new System.EventHandler(this.OnDeleteClick);
			// 
			// _renameLVMenuItem
			// 
			this._renameLVMenuItem.Index = 8;
			this._renameLVMenuItem.Text = "Rename";
			this._renameLVMenuItem.Click += new System.EventHandler(this.OnRenameClicked);
			// 
			// menuItem10
			// 
			this.menuItem10.Index = 9;
			this.menuItem10.Text = "-";
			// 
			// _unlockDocumentMenuItem
			// 
			this._unlockDocumentMenuItem.Index = 10;
			this._unlockDocumentMenuItem.Text = "Unlock";
			this._unlockDocumentMenuItem.Click += new System.EventHandler(this.OnUnlockDocumentClicked);
			// 
			// _refreshLVMenuItem
			// 
			this._refreshLVMenuItem.Index = 11;
			this._refreshLVMenuItem.Text = "Refresh";
			this._refreshLVMenuItem.Click += new System.EventHandler(this.OnRefreshClicked);
			// 
			// menuItem9
			// 
			this.menuItem9.Index = 12;
			this.menuItem9.Text = "-";
			// 
			// _propertiesLVMenuItem
			// 
			this._propertiesLVMenuItem.Index = 13;
			this._propertiesLVMenuItem.Text = "Properties";
			this._propertiesLVMenuItem.Click += new System.EventHandler(this.OnDocumentPropertiesClick);
			// 
			// _savePanel
			// 
			this._savePanel.ColorBegin = System.Drawing.Color.DarkSlateGray;
			this._savePanel.ColorEnd = System.Drawing.SystemColors.Control;
			this._savePanel.Controls.Add(this.bnOffline);
			this._savePanel.Controls.Add(this._saveDescriptionTextBox);
			this._savePanel.Controls.Add(this._cancelSaveButton);
			this._savePanel.Controls.Add(this._saveButton);
			this._savePanel.Controls.Add(this._saveLocationDropDown);
			this._savePanel.Controls.Add(this.label2);
			this._savePanel.Controls.Add(this.label1);
			this._savePanel.Controls.Add(this._saveFilenameTextBox);
			this._savePanel.Dock = System.Windows.Forms.DockStyle.Bottom;
			this._savePanel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
			this._savePanel.Location = new System.Drawing.Point(0, 583);
			this._savePanel.MatchParentSize = false;
			this._savePanel.Name = "_savePanel";
			this._savePanel.NGBorderBeginColor = System.Drawing.Color.Black;
			this._savePanel.NGBorderWidth = 1;
			this._savePanel.RoundedEdgeRadius = 0;
			this._savePanel.Size = new System.Drawing.Size(792, 56);
			this._savePanel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._savePanel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._savePanel.TabIndex = 6;
			// 
			// _saveDescriptionTextBox
			// 
			this._saveDescriptionTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this._saveDescriptionTextBox.Location = new System.Drawing.Point(72, 33);
			this._saveDescriptionTextBox.Name = "_saveDescriptionTextBox";
			this._saveDescriptionTextBox.Size = new System.Drawing.Size(596, 20);
			this._saveDescriptionTextBox.TabIndex = 6;
			// 
			// _cancelSaveButton
			// 
			this._cancelSaveButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this._cancelSaveButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelSaveButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this._cancelSaveButton.Location = new System.Drawing.Point(708, 29);
			this._cancelSaveButton.Name = "_cancelSaveButton";
			this._cancelSaveButton.Size = new System.Drawing.Size(75, 23);
			this._cancelSaveButton.TabIndex = 1;
			this._cancelSaveButton.Text = "Cancel";
			this._cancelSaveButton.Click += new System.EventHandler(this.OnSaveCancel);
			// 
			// _saveButton
			// 
			this._saveButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this._saveButton.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._saveButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this._saveButton.Location = new System.Drawing.Point(708, 3);
			this._saveButton.Name = "_saveButton";
			this._saveButton.Size = new System.Drawing.Size(75, 23);
			this._saveButton.TabIndex = 0;
			this._saveButton.Text = "Save";
			this._saveButton.Click += new System.EventHandler(this.OnSave);
			// 
			// _saveLocationDropDown
			// 
			this._saveLocationDropDown.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this._saveLocationDropDown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._saveLocationDropDown.Enabled = false;
			this._saveLocationDropDown.Location = new System.Drawing.Point(72, 32);
			this._saveLocationDropDown.Name = "_saveLocationDropDown";
			this._saveLocationDropDown.Size = new System.Drawing.Size(596, 21);
			this._saveLocationDropDown.TabIndex = 5;
			this._saveLocationDropDown.TabStop = false;
			this._saveLocationDropDown.Visible = false;
			this._saveLocationDropDown.SelectionChangeCommitted += new System.EventHandler(this.OnSaveLocationChanged);
			// 
			// label2
			// 
			this.label2.BackColor = System.Drawing.Color.Transparent;
			this.label2.Location = new System.Drawing.Point(8, 37);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(64, 16);
			this.label2.TabIndex = 4;
			this.label2.Text = "Description:";
			// 
			// label1
			// 
			this.label1.BackColor = System.Drawing.Color.Transparent;
			this.label1.Location = new System.Drawing.Point(8, 12);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(64, 16);
			this.label1.TabIndex = 3;
			this.label1.Text = "File name:";
			// 
			// _saveFilenameTextBox
			// 
			this._saveFilenameTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this._saveFilenameTextBox.Location = new System.Drawing.Point(72, 8);
			this._saveFilenameTextBox.Name = "_saveFilenameTextBox";
			this._saveFilenameTextBox.Size = new System.Drawing.Size(596, 20);
			this._saveFilenameTextBox.TabIndex = 2;
			// 
			// _fileDialogTimer
			// 
			this._fileDialogTimer.Enabled = true;
			this._fileDialogTimer.Interval = 1000;
			this._fileDialogTimer.Tick += new System.EventHandler(this.OnFileDialogTimerTick);
			// 
			// _directoryContextMenu
			// 
			this._directoryContextMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
			this._dtNewFolderMenuItem,
			this._dtRenameFolderMenuItem,
			this._dtDeleteFolderMenuItem,
			this.menuItem2,
			this._dtRefreshFolderMenuItem});
			// 
			// _dtNewFolderMenuItem
			// 
			this._dtNewFolderMenuItem.Index = 0;
			this._dtNewFolderMenuItem.Text = "New";
			this._dtNewFolderMenuItem.Click += new System.EventHandler(this.OnNewDirectory);
			// 
			// _dtRenameFolderMenuItem
			// 
			this._dtRenameFolderMenuItem.Index = 1;
			this._dtRenameFolderMenuItem.Text = "Rename";
			this._dtRenameFolderMenuItem.Click += new System.EventHandler(this.OnRenameDirectory);
			// 
			// _dtDeleteFolderMenuItem
			// 
			this._dtDeleteFolderMenuItem.Index = 2;
			this._dtDeleteFolderMenuItem.Text = "Delete";
			this._dtDeleteFolderMenuItem.Click += new System.EventHandler(this.OnDeleteDirectory);
			// 
			// menuItem2
			// 
			this.menuItem2.Index = 3;
			this.menuItem2.Text = "-";
			// 
			// _dtRefreshFolderMenuItem
			// 
			this._dtRefreshFolderMenuItem.Index = 4;
			this._dtRefreshFolderMenuItem.Text = "Refresh";
			this._dtRefreshFolderMenuItem.Click += new System.EventHandler(this.OnRefreshDirectory);
			// 
			// DocumentFileDialog
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.BackColor = System.Drawing.SystemColors.InactiveCaption;
			this.ClientSize = new System.Drawing.Size(792, 639);
			this.Controls.Add(this._documentViewPanel);
			this.Controls.Add(this._openPanel);
			this.Controls.Add(this._savePanel);
			this.Controls.Add(this._fileOptionsPanel);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.MinimumSize = new System.Drawing.Size(476, 312);
			this.Name = "DocumentFileDialog";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Open Document";
			this.Load += new System.EventHandler(this.OnLoad);
			this.Closing += new System.ComponentModel.CancelEventHandler(this.OnClosing);
			this._openPanel.ResumeLayout(false);
			this._openPanel.PerformLayout();
			this._templateOptionPanel.ResumeLayout(false);
			this._templateOptionPanel.PerformLayout();
			this._generatorOptionPanel.ResumeLayout(false);
			this._documentViewPanel.ResumeLayout(false);
			this._categoryPanel.ResumeLayout(false);
			this._categoryPanel.PerformLayout();
			this._documentInfoPanel.ResumeLayout(false);
			this._documentInfoPanel.PerformLayout();
			this._topDocViewPanel.ResumeLayout(false);
			this._directoryViewPanel.ResumeLayout(false);
			this.gradientPanel1.ResumeLayout(false);
			this.gradientPanel1.PerformLayout();
			this.toolStrip1.ResumeLayout(false);
			this.toolStrip1.PerformLayout();
			this._fileOptionsPanel.ResumeLayout(false);
			this._savePanel.ResumeLayout(false);
			this._savePanel.PerformLayout();
			this.ResumeLayout(false);
		}
		#endregion

		/// <summary>
		/// Applies GlobalSettings.CurrentTheme to the gradient panels and backgrounds, and makes
		/// the info labels transparent so the gradient shows through. It then styles _ngMenuControl
		/// and attaches it. Failures are reported here rather than thrown, so the constructor
		/// continues.
		/// </summary>
		public void SetFormColors()
		{
			try
			{
				_openPanel.ColorBegin = GlobalSettings.CurrentTheme.FormColor;
				_openPanel.ColorEnd = GlobalSettings.CurrentTheme.FormLightColor;

				_savePanel.ColorBegin = GlobalSettings.CurrentTheme.FormColor;
				_savePanel.ColorEnd = GlobalSettings.CurrentTheme.FormLightColor;

				_fileOptionsPanel.ColorBegin = GlobalSettings.CurrentTheme.FormColor;
				_fileOptionsPanel.ColorEnd = GlobalSettings.CurrentTheme.FormLightColor;

				_savePanel.ColorBegin = GlobalSettings.CurrentTheme.FormColor;
				_savePanel.ColorEnd = GlobalSettings.CurrentTheme.FormLightColor;

				_documentViewPanel.BackColor = GlobalSettings.CurrentTheme.FormLightColor;
				this.BackColor = GlobalSettings.CurrentTheme.FormLightColor;

			    _directoryViewPanel.ColorBegin = GlobalSettings.CurrentTheme.FormColor;
				_directoryViewPanel.ColorEnd = GlobalSettings.CurrentTheme.FormLightColor;

				_documentInfoPanel.ColorBegin = GlobalSettings.CurrentTheme.FormColor;
				_documentInfoPanel.ColorEnd = GlobalSettings.CurrentTheme.FormLightColor;

				splitter1.BackColor = GlobalSettings.CurrentTheme.FormLightColor;

				_description.BackColor = GlobalSettings.CurrentTheme.FormLightColor;

				label3.BackColor = Color.Transparent;
				label4.BackColor = Color.Transparent;
				label5.BackColor = Color.Transparent;
				label6.BackColor = Color.Transparent;
				label8.BackColor = Color.Transparent;
				_documentNameLabel.BackColor = Color.Transparent;
				_ownerLabel.BackColor = Color.Transparent;
				_modifiedDateLabel.BackColor = Color.Transparent;
				_lockedByLabel.BackColor = Color.Transparent;
				_createdDateLabel.BackColor = Color.Transparent;
				groupBox2.BackColor = GlobalSettings.CurrentTheme.FormLightColor;

				_categoryPanel.BackColor = Color.Transparent;
				splitter2.BackColor = GlobalSettings.CurrentTheme.FormLightColor;

				// Unlike the panels, the menu colours are fixed values or system colours and do
				// not follow the theme.
				_ngMenuControl.CheckBoxColor = System.Drawing.Color.FromArgb(255, 192, 111);
				_ngMenuControl.DarkCheckBoxColor = System.Drawing.Color.FromArgb(254, 128, 62);
				_ngMenuControl.MainColor = System.Drawing.SystemColors.Control;
				_ngMenuControl.MenuBgColor = System.Drawing.Color.White;
				_ngMenuControl.MenuDarkColor = System.Drawing.SystemColors.ActiveCaption;
				_ngMenuControl.MenuDarkColor2 = System.Drawing.SystemColors.Control;
				_ngMenuControl.MenuLightColor = System.Drawing.SystemColors.Control;
				_ngMenuControl.MenuLightColor2 = System.Drawing.SystemColors.Control;
				_ngMenuControl.PictureAreaSize = 24;
				_ngMenuControl.SelectionColor = System.Drawing.SystemColors.InactiveCaptionText;
				_ngMenuControl.TextColor = System.Drawing.SystemColors.MenuText;
				_ngMenuControl.TextDisabledColor = System.Drawing.SystemColors.GrayText;
				_ngMenuControl.TextFont = new Font("Tahoma", 11, FontStyle.Regular, GraphicsUnit.World);
				// Runs after every colour and font property is assigned to the menu control.
				Attach(ref _ngMenuControl);
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to set form colors."); 
			}
		}

		/// <summary>
		/// Registers images for the Delete and Properties items by image index, then starts the
		/// menu control on the document list's context menu.
		/// </summary>
		public void Attach(ref NGMenus ngMenus)
		{
			ngMenus.AddPicture(_deleteLVMenuItem, 6);
			ngMenus.AddPicture(_propertiesLVMenuItem, 26);
			ngMenus.Start(_documentListViewContextMenu);
		}

		/// <summary>
		/// Rebuilds the list for _currentFolderId. It enables the up button from the node kind,
		/// fetches the rows, and maps each string row by position: [0] id, [1] title, [2] locked
		/// flag, [3] locking user, [4] owner, [5] date, [7] date compared with [5], and [8] compile
		/// marker. All rows are added in one batch.
		/// </summary>
		private void LoadDocumentList()
		{
			string sFirstName  = String.Empty;
			string sMiddleName = String.Empty;
			string sLastName   = String.Empty;

			try
			{
				Cursor.Current = Cursors.WaitCursor;
				_documentListView.Items.Clear();
				// _currentNode must already be set. InitializeDirectoryTree points it at the root
				// before the first call.
				TagObject tServer = (TagObject)_currentNode.Tag;
                if (tServer.Value.ToString() == "TS")
                {
                    // The "Template Sets" header node carries Guid.Empty as its id, so selecting
                    // it leaves the list empty and skips the query.
                    if (_currentFolderId == Guid.Empty.ToString())
                    {
                        _dirUpButton.Enabled = false;
                        return;
                    }
                    else
                    {
                        _dirUpButton.Enabled = true;
                    }
                }
                else if (tServer.Value.ToString() == "DF")
                {
                    // At the root document folder there is no parent to go up to.
                    if (_currentFolderId == GlobalSettings.RootDocumentFolderId)
                    {
                        _dirUpButton.Enabled = false;
                    }
                    else
                    {
                        _dirUpButton.Enabled = true;
                    }
                }
                else
                {
                    // Thrown into the catch below and reported with the load failure message.
                    throw new Exception("Unknown folder type selected.");
                }
				string [][] docs = _dbHelper.GetDocumentsInFolder(_currentFolderId);
				// A null result, zero rows or an empty id in the first row all count as an empty
				// folder.
				if(docs == null || docs.Length == 0 || docs[0][0].Length == 0)
				{
					return;
				}
				_documentCount = docs.Length;

				ListViewItem [] items = new ListViewItem[_documentCount];
				int index = 0;
				foreach(string [] doc in docs)
				{
						string sName = String.Empty;
						string sDate = String.Empty;

						// GetUserInfo fills the three names by reference. For example, last "Lee",
						// first "Ann" and an empty middle name give "Lee, Ann " with a trailing
						// space.
						_dbHelper.GetUserInfo(doc[4], ref sFirstName, ref sMiddleName, ref sLastName);
						if(sFirstName == String.Empty && sLastName == String.Empty)
							sName = "(Unknown)";
						else
							sName = sLastName + ", " + sFirstName + " " + sMiddleName;

						// Despite its name, sDate receives the locking user's name for the Locked
						// By column. It stays empty unless the locked flag is "Yes".
						if(doc[2] == "Yes")
						{
							_dbHelper.GetUserInfo(doc[3], ref sFirstName, ref sMiddleName, ref sLastName);
							if(sFirstName == String.Empty && sLastName == String.Empty)
								sDate = "(Unknown)";
							else
								sDate = sLastName + ", " + sFirstName + " " + sMiddleName;
						}

						// Sub-item order matches the columns Document, Owner, Date - Time, Locked,
						// Locked By. OnUnlockDocumentClicked and OnMouseUpDocListView index
						// SubItems[3] and [4] and rely on this order.
						items[index] = new ListViewItem(new string [5]{doc[1], sName, doc[5], doc[2], sDate}, 3);
						items[index].Tag = new TagObject("D", doc[0], null);
					if (doc[8] == String.Empty) // this is only set if the workflow was setup in the most recent version (IE: the workflow was compiled)
					{
						items[index].ForeColor = this._uncompiledDocColor;
					}
					else
					{
						// A row whose date [5] is later than [7] gets _oldCompiledDocColor. Equal
						// or earlier dates keep the default colour. An unparsable date throws, and
						// because rows are only added after the loop, the list stays empty.
						DateTime dtDoc = Convert.ToDateTime(doc[5]);
						DateTime dtFormat = Convert.ToDateTime(doc[7]);
						if(dtDoc > dtFormat)
							items[index].ForeColor = this._oldCompiledDocColor;
					}
						++index;
				}

				// Adding everything between BeginUpdate and EndUpdate repaints the list once
				// instead of once per row.
				_documentListView.BeginUpdate();
				 _documentListView.Items.AddRange(items);
				_documentListView.EndUpdate();
			}
			catch(Exception excp)
			{
				// Balances the BeginUpdate in case the failure happened after it.
				_documentListView.EndUpdate();
				Cursor.Current = Cursors.Default;
				_errorHandler.HandleException(excp, "Fail to get a list of system documents:");
			}
		}

		/// <summary>
		/// Detaches the ItemCheck handler while clearing and refilling, so programmatic changes
		/// never trigger the permission message. The finally block reattaches it. Each row's Name
		/// is set to the category id so SelectDocumentCategories can look rows up by key. A null
		/// category array leaves the list empty.
		/// </summary>
		private void LoadCategories()
		{
			try
			{
				this._categoryListView.ItemCheck -= new ItemCheckEventHandler(this.CategoryListView_ItemCheck);
				this._categoryListView.Items.Clear();
				TagObject [] categories = _dbHelper.GetAllCategories();
				if(categories == null)
				{
					return;
				}
				foreach(TagObject tCategory in categories)
				{
					System.Windows.Forms.ListViewItem item = this._categoryListView.Items.Add(tCategory.ToString());
					item.Tag = tCategory;
					item.Name = (string)tCategory.Data;
				}
			}
			catch(Exception excp)
			{
				// Wrapped and rethrown, so the constructor's catch reports it.
				throw new Exception("Fail to load document categories.", excp);
			}
			finally
			{
				this._categoryListView.ItemCheck += new ItemCheckEventHandler(this.CategoryListView_ItemCheck);
			}
		}

		/// <summary>
		/// Setting NewValue back to CurrentValue cancels the user's check or uncheck before it
		/// applies.
		/// </summary>
		private void CategoryListView_ItemCheck(object sender, ItemCheckEventArgs e)
		{
			if (!_canEditCategories)
			{
				e.NewValue = e.CurrentValue; 
				MessageBox.Show(this, "You do not have permissions to edit categories.", "Categories", MessageBoxButtons.OK, MessageBoxIcon.Stop);
			}
		}

		private bool CanEditCategories()
		{
			// Returns true only when the YES_PERM bit is set in the level returned for the
			// category-selection permission.
			int permissionLevel = GalraNo.EMR.Security.SecurityHelper.GetPermission(GalraNo.EMR.Security.SecurityHelper.IDDRM_DOCUMENT_EDIT_CATEGORY_SELECTION, 'S');
			return (permissionLevel & GalraNo.EMR.Security.SecurityHelper.YES_PERM) > 0;
		}

		/// <summary>
		/// Unchecks every category, then checks those whose key matches a category's Data. Ids with
		/// no matching row are skipped because the key indexer returns null. The ItemCheck handler
		/// is detached for the duration, so the permission check does not fire.
		/// </summary>
		private void SelectDocumentCategories(TagObject [] categories)
		{
			try
			{
				this._categoryListView.ItemCheck -= new ItemCheckEventHandler(this.CategoryListView_ItemCheck);
				foreach(ListViewItem item in this._categoryListView.CheckedItems)
				{
					item.Checked = false;
				}
				if(categories == null)
				{
					return;
				}
				foreach(TagObject tCategory in categories)
				{
					ListViewItem item = this._categoryListView.Items[(string)tCategory.Data];
					if (item != null) item.Checked = true;
				}
			}
			catch(Exception excp)
			{
				throw new Exception("Fail to select categories that the selected document belongs to.", excp);
			}
			finally
			{
				this._categoryListView.ItemCheck += new ItemCheckEventHandler(this.CategoryListView_ItemCheck);
			}
		}

		/// <summary>
		/// Fills the generator combo for the current mode. A null list leaves it empty with no
		/// placeholders. For a result of ["srvA"] the items become &lt;Default&gt;, &lt;Prompt&gt;,
		/// srvA.
		/// </summary>
		private void PopulateGeneraters()
		{
			try
			{
				ComboBox boxToUse;
				if(_dialogType == DIALOG_TYPE.DT_GENERATE_OPEN)
				{
					boxToUse = _generateServerComboBox;
				}
				else
				{
					boxToUse = _triggerGeneratorComboBox;
				}
				boxToUse.Items.Clear();
				String[] generators = _dbHelper.GetAvailableGenerators();
				if(generators == null)
				{
					return;
				}
				boxToUse.Items.Add(_sDefaultValue);
				boxToUse.Items.Add(_sUserSelectValue);
				boxToUse.Items.AddRange(generators);
			}
			catch(Exception excp)
			{
				throw new Exception("Fail to populate Generation Servers.", excp);
			}
		}

		/// <summary>
		/// Rebuilds the whole tree. The template-set branch appears only when GetTemplateSets
		/// returns non-null, with [0] as the id and [1] as the text. The "DF" root is filled
		/// recursively and becomes the current folder, and that id is published to GlobalSettings.
		/// Selecting the root can raise AfterSelect, which reloads the list through
		/// OnDirectorySelectionChanged.
		/// </summary>
		private void InitializeDirectoryTree()
		{
			try
			{
				this._directoryTreeView.Nodes.Clear();
				this._directoryTreeView.ExpandAll();
				string [][] templateSets = _dbHelper.GetTemplateSets();
				if(templateSets != null)
				{
                    _templateSets = new TreeNode("Template Sets", 5, 6);
					_templateSets.Tag = new TagObject( "TS", Guid.Empty.ToString(), null);
					_directoryTreeView.Nodes.Add(_templateSets);
					foreach(string[] tsInfo in templateSets)
					{
						TreeNode tNode = new TreeNode(tsInfo[1], 5, 6);
						tNode.Tag = new TagObject("TS", tsInfo[0], null);
						_templateSets.Nodes.Add(tNode);
					}
					_templateSets.ExpandAll();			
				}
				_rootNode = new TreeNode("Document Folders", 5, 6);
				_rootNode.Tag = new TagObject( "DF", GlobalSettings.RootDocumentFolderId, null);
				_currentFolderId = GlobalSettings.RootDocumentFolderId;
				GlobalSettings.CurrentSelectedDocumentFolderId = _currentFolderId;
				_currentNode = _rootNode;
				PopulateFolderChildren(_rootNode, _currentFolderId);

				this._directoryTreeView.Nodes.Add(_rootNode);
				_rootNode.Expand();

				this._directoryTreeView.SelectedNode = this._rootNode;
			}
			catch(Exception excp)
			{
				throw new Exception("Fail to initialize directory view.", excp);
			}
		}

		#endregion

		#region Form event handlers
		/// <summary>
		/// Deletes the selected rows when deletion is allowed. With exactly one selected document
		/// whose CanDelete is false, bCanDelete becomes true and the general prompt is skipped in
		/// favour of the per-document prompt below. Any other selection shows the general prompt
		/// first. The list is reloaded at the end.
		/// </summary>
		private void DeleteSelectedDocuments()
		{
			try
			{
				if(!_bAllowDeletion)
					return;

				bool bCanDelete = false;
				if(this._documentListView.SelectedItems != null &&
					this._documentListView.SelectedItems.Count == 1 &&
					this._documentListView.SelectedItems[0].Tag != null)
				{
					TagObject tDoc  = (TagObject)_documentListView.SelectedItems[0].Tag;
					DocumentInfo tInfo = _dbHelper.GetDocumentInfo((string)tDoc.Data);
					bCanDelete = !tInfo.CanDelete;
				}

				if(bCanDelete == false)
				{
					if(DialogResult.Yes != MessageBox.Show("Are you sure you want to delete the selected document(s)?", GlobalSettings.ApplicationTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question))
						return;
				}

				foreach(ListViewItem lvItem in _documentListView.SelectedItems)
				{
					TagObject tItem = (TagObject)lvItem.Tag;
					DocumentInfo tInfo = _dbHelper.GetDocumentInfo((string)tItem.Data);
					
					// A false answer from Utilities.CanDeleteDocument ends the loop, so the
					// remaining selected rows are left untouched.
					if(Utilities.CanDeleteDocument(tInfo, false) == false)
						break;
				

					if(tInfo.CanDelete == false)
					{
						DialogResult eAns = MessageBox.Show(this, "Document '" + tInfo.Title + "' has been previously used for generation. Are you sure you want to delete this document?", 
							GlobalSettings.ApplicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
						// A No answer skips only this document. The loop goes on to the next
						// selected row.
						if(eAns == DialogResult.No)
							continue;
					}
					
					if(tItem.Value.ToString() == "D")
					{
						// The second argument passed here is always false.
						_dbHelper.DeleteDocument((string)tItem.Data, false);
					}
					else if(tItem.Value.ToString() == "DF")
					{
						MessageBox.Show("Folder Deletion is not yet implemented.");
					}
				}
				LoadDocumentList();
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to delete selected documents.");
			}
		}
		/// <summary>
		/// Open-style modes get their Accept and Cancel buttons here. The generate and template
		/// modes also copy m_oSettings into the checkboxes, with Offline taking priority over
		/// Print. Each Checked assignment can raise that box's CheckedChanged handler, which calls
		/// SetVisibleControls. Save mode only focuses the save button.
		/// </summary>
		private void OnLoad(object sender, System.EventArgs e)
        {
            try
            {
                switch (_dialogType)
                {
                    case DIALOG_TYPE.DT_FORMAT_OPEN:
                    case DIALOG_TYPE.DT_GENERATE_OPEN:
                    case DIALOG_TYPE.DT_SELECT_DOCUMENT:
                    case DIALOG_TYPE.DT_TEMPLATE_SELECT:
                        AcceptButton = _openButton;
                        CancelButton = _cancelButton;

                        if (_dialogType == DIALOG_TYPE.DT_TEMPLATE_SELECT
                            || _dialogType == DIALOG_TYPE.DT_GENERATE_OPEN)
                        {
                            ckOffline.Checked = m_oSettings.Offline;
                            ckSave.Checked = m_oSettings.Save;
                            ckNextMD.Checked = m_oSettings.NextMD;
                            if (m_oSettings.Offline)
                                ckPrint.Checked = false;
                            else
                                ckPrint.Checked = m_oSettings.Print;
                            SetVisibleControls();
                        }
                        break;
                    case DIALOG_TYPE.DT_FORMAT_SAVE:
                        _saveButton.Focus();
                        break;
                }
            }
            catch (Exception excp)
            {
                _errorHandler.HandleException(excp, "Fail to load file dialog.");
            }
        }

		private void OnOpenClick(object sender, System.EventArgs e)
		{
            OpenOrOfflineClicked(true);
		}
        /// <summary>
        /// The Offline flag is set before the selection is checked, so it stays set even when
        /// OpenOrOfflineClicked rejects the selection.
        /// </summary>
        private void bnOffline_Click(object sender, EventArgs e)
        {
            m_oSettings.Offline = true;
            OpenOrOfflineClicked(false);
        }

        /// <summary>
        /// Collects the ids and titles of the selected "D" rows into the result arrays. In generate
        /// mode it first checks each row's colour and may rewrite the row's categories. Because
        /// _openButton carries DialogResult.OK, every early return sets _allowClose to false so
        /// OnClosing blocks the close that click started.
        /// </summary>
        private void OpenOrOfflineClicked(bool bOpen)
        {
            try
            {
                int count = 0;
                _selectedDocuments = new String[_documentListView.SelectedItems.Count];
                _selectedDocumentNames = new String[_documentListView.SelectedItems.Count];
                foreach (ListViewItem lvItem in _documentListView.SelectedItems)
                {
                    if (_dialogType == DIALOG_TYPE.DT_GENERATE_OPEN)
                    {
                        // Uncompiled rows cannot be generated. Returning here leaves the result
                        // arrays partly filled.
                        if (lvItem.ForeColor == _uncompiledDocColor)
                        {
                            MessageBox.Show("The selected document [" + lvItem.SubItems[0].Text + "] needs to be compiled before it can be generated\nPlease open and compile the document in Document Builder.",
                                GlobalSettings.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop);
                            _allowClose = false;
                            return;
                        }
                        if (lvItem.ForeColor == _oldCompiledDocColor)
                        {
                            // Any answer but Yes, including Cancel, aborts and keeps the dialog
                            // open.
                            if (DialogResult.Yes != MessageBox.Show("WARNING: The selected document format [" + lvItem.SubItems[0].Text + "] is newer than its compiled component.\n" +
                                "Would you like to continue and send this document to the generator anyway?",
                                GlobalSettings.ApplicationTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation))
                            {
                                _allowClose = false;
                                return;
                            }
                        }

                        //set the category for this template
                        if (_categoryPanel.Visible == true)
                        {
                            // delete all categories
                            _dbHelper.RemoveDocumentFromAllCateogries(lvItem.SubItems[0].Text);
                            // Category writes go row by row, using the title in SubItems[0]. A
                            // later row that fails validation does not undo writes already made
                            // for earlier rows.
                            foreach (ListViewItem item in _categoryListView.CheckedItems)
                            {
                                //add new categories
                                _dbHelper.AddDocumentToCategory((String)((TagObject)item.Tag).Data, lvItem.SubItems[0].Text);
                            }
                        }
                    }

                    TagObject tItem = (TagObject)lvItem.Tag;
                    if (tItem.Value.ToString() == "D")
                    {
                        _selectedDocumentNames[count] = lvItem.SubItems[0].Text;
                        _selectedDocuments[count++] = (String)tItem.Data;
                    }
                }
                // This happens, for example, when only folder rows or no rows are selected.
                if (count == 0)
                {
                    MessageBox.Show("Please select a document to open.", GlobalSettings.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    _allowClose = false;
                    return;
                }

                // Checkbox states are copied only when checked, so a flag already true in
                // m_oSettings stays true.
                _allowClose = true;
                this.DialogResult = DialogResult.OK;
                if (ckPrint.Checked)
                    m_oSettings.Print = true;
                if (ckSave.Checked)
                    m_oSettings.Save = true;
                if (ckOffline.Checked)
                    m_oSettings.Offline = true;
                if (ckNextMD.Checked)
                    m_oSettings.NextMD = true;
            }
            catch (Exception excp)
            {
                _errorHandler.HandleException(excp, "Fail to open a document.");
            }
        }

		private void OnCancelClick(object sender, System.EventArgs e)
		{
			try
			{
				_allowClose = true;
				this.DialogResult = DialogResult.Cancel;
				this.Close();
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to process Cancel event");
			}
		}

		/// <summary>
		/// Example: a rejected Open leaves _allowClose false, so this close is cancelled and the
		/// flag resets. Closing with the window's close box afterwards then succeeds.
		/// </summary>
		private void OnClosing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			try
			{
				if(!_allowClose)
					e.Cancel = true;
				_allowClose = true;
			}
			catch(Exception excp)
			{
				_allowClose = true;
				_errorHandler.HandleException(excp, "Fail to close dialog.");
			}
		}

		/// <summary>
		/// Fills the info panel from the first selected row when it is a document. It shows the
		/// title, description, owner, lock holder, timestamps in the "G" format, and, when the
		/// category panel is visible, the document's categories looked up by title. With nothing
		/// selected, the panel keeps its previous contents.
		/// </summary>
		private void OnSelectedIndexChanged(object sender, System.EventArgs e)
		{
			try
			{
				if (this._documentListView.SelectedItems.Count > 0)
				{
					_allowClose = true;
					_openDocumentToolTip.SetToolTip(this._documentListView, String.Empty);
					TagObject tItem = (TagObject)_documentListView.SelectedItems[0].Tag;
                    if (tItem.Value.ToString() == "D")
                    {
                        DocumentInfo tInfo = _dbHelper.GetDocumentInfo((string)tItem.Data);
                        if (tInfo == null)
                            return;
                        // The SaveAsFilename setter validates the title. A title that fails
                        // validation throws here, before any label is updated.
                        this.SaveAsFilename = tInfo.Title;
                        _documentNameLabel.Text = tInfo.Title;
                        this._description.Text = tInfo.Description;
                        string sFirstName = String.Empty;
                        string sMiddleName = String.Empty;
                        string sLastName = String.Empty;
                        string sCreatedBy = String.Empty;
                        string sLockedBy = String.Empty;

                        _description.Dock = DockStyle.None;
                        _dbHelper.GetUserInfo(tInfo.CreatedBy.ToString(), ref sFirstName, ref sMiddleName, ref sLastName);
                        if (sFirstName == String.Empty && sLastName == String.Empty)
                            sCreatedBy = "(Unknown)";
                        else
                            sCreatedBy = sLastName + ", " + sFirstName + " " + sMiddleName;

                        // For an unlocked document sLockedBy stays empty, which clears the Locked
                        // By label.
                        if (tInfo.Locked)
                        {
                            _dbHelper.GetUserInfo(tInfo.LockedBy.ToString(), ref sFirstName, ref sMiddleName, ref sLastName);
                            if (sFirstName == String.Empty && sLastName == String.Empty)
                                sLockedBy = "(Unknown)";
                            else
                                sLockedBy = sLastName + ", " + sFirstName + " " + sMiddleName;

                        }
                        _modifiedDateLabel.Text = tInfo.ModifyTimestamp.ToString("G");
                        _createdDateLabel.Text = tInfo.CreateTimestamp.ToString("G");
                        _lockedByLabel.Text = sLockedBy;
                        _ownerLabel.Text = sCreatedBy;

                        if (this._categoryPanel.Visible == true)
                        {
                            TagObject[] documentCategories = _dbHelper.GetAllCategoriesForDocument(tInfo.Title);
                            SelectDocumentCategories(documentCategories);
                        }
                    }
				}

			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to get document information for the selected document.");
			}
		}

		private void OnKeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			try
			{
				if(e.KeyCode == Keys.Delete)
				{
					DeleteSelectedDocuments();
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to process key down event.");
			}
		}

		/// <summary>
		/// Hit-tests the current mouse position. A document row runs the open path, and Close still
		/// passes through OnClosing, so a rejected open keeps the dialog up. A folder row shows
		/// that folder's contents without changing the tree selection or _currentNode.
		/// </summary>
		private void OnFileListViewDoubleClicked(object sender, System.EventArgs e)
		{
			try
			{
				System.Drawing.Point p = _documentListView.PointToClient(Control.MousePosition);
				ListViewItem lvItem = _documentListView.GetItemAt(p.X, p.Y);
				if(lvItem == null)
					return;
				TagObject tItem = (TagObject)lvItem.Tag;
				if(tItem.Value.ToString() == "D")
				{
					this.OnOpenClick(this, EventArgs.Empty);
					DialogResult = DialogResult.OK;
					this.Close();
				}
				else if(tItem.Value.ToString() == "DF")
				{
					this._currentFolderId = (string)tItem.Data;
					this.LoadDocumentList();
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to change document view.");
			}
		}

		/// <summary>
		/// Completes list label edits. A null Label means the text did not change. Document rows
		/// then need nothing, while folder rows have their existing text validated and are created
		/// when Data is null or renamed otherwise. A new label is validated and checked for
		/// duplicates, document names with DoesDocumentNameExist and folder names inside
		/// _currentFolderId, before the rename or create. Validation throws into the catch, which
		/// cancels the edit.
		/// </summary>
		private void OnAfterLabelEdit(object sender, System.Windows.Forms.LabelEditEventArgs e)
		{
			TagObject tItem = null;
			try
			{
				ListViewItem lvItem = _documentListView.Items[e.Item];
				if(e.Label == null)
				{
					// Name was not changed, editor most likely aborted
					if(lvItem == null)
					{
						e.CancelEdit = true;
						return;
					}

					tItem = (TagObject)lvItem.Tag;
					if(tItem.Value.ToString() == "D")
					{
						return;
					}
					else if(tItem.Value.ToString() == "DF")
					{
						Utilities.ValidateFilename(lvItem.Text);
						if(this._dbHelper.DoesFolderExist(this._currentFolderId, lvItem.Text))
						{
							MessageBox.Show("Folder name already exists. Please choose another name to use.", GlobalSettings.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop);
							e.CancelEdit = true;
							return;
						}
						if(tItem.Data == null)
						{
							// New directory created
							string FolderId = _dbHelper.CreateNewFolder(this._currentFolderId, lvItem.Text, String.Empty);
							lvItem.Tag = new TagObject("DF", FolderId, null);
						}
						else
						{
							FolderInfo folderInfo = new FolderInfo();
							folderInfo.Id = ((TagObject)lvItem.Tag).Data.ToString();
							folderInfo.Name = lvItem.Text;
							_dbHelper.RenameFolder(folderInfo);
						}
					}
				}
				else
				{
					// Submitting the unchanged text cancels without touching the database.
					if(e.Label == lvItem.Text)
					{
						e.CancelEdit = true;
						return;
					}
					tItem = (TagObject)lvItem.Tag;
					if(tItem.Value.ToString() == "D")
					{
						Utilities.ValidateFilename(e.Label);
						if(this._dbHelper.DoesDocumentNameExist(e.Label))
						{
							MessageBox.Show("Document name already exists. Please choose another document name to use.", GlobalSettings.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop);
							e.CancelEdit = true;
							return;
						}
						DocumentInfo docInfo = new DocumentInfo();
						docInfo.Id = (string)tItem.Data;
						docInfo.Title = e.Label;
						_dbHelper.RenameDocument(docInfo);
					}
					else if(tItem.Value.ToString() == "DF")
					{
						Utilities.ValidateFilename(e.Label);
						if(this._dbHelper.DoesFolderExist(this._currentFolderId, e.Label))
						{
							MessageBox.Show("Folder name already exists. Please choose another name to use.", GlobalSettings.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop);
							e.CancelEdit = true;
							return;
						}
						if(tItem.Data == null)
						{
							// New directory created
							string FolderId = _dbHelper.CreateNewFolder(this._currentFolderId, e.Label, String.Empty);
							lvItem.Tag = new TagObject("DF", FolderId, null);
						}
						else
						{
							FolderInfo folderInfo = new FolderInfo();
							folderInfo.Id = ((TagObject)lvItem.Tag).Data.ToString();
							folderInfo.Name = e.Label;
							_dbHelper.RenameFolder(folderInfo);
						}
					}
				} 
			}
			catch(Exception excp)
			{
				e.CancelEdit = true;
				if(tItem.Value.ToString() == "D")
					_errorHandler.HandleException(excp, "Fail to rename document.");
				else if(tItem.Value.ToString() == "DF")
					_errorHandler.HandleException(excp, "Fail to rename folder.");
				else
					_errorHandler.HandleException(excp, "Fail to edit item.");
			}
		}

		/// <summary>
		/// Rebuilds the popup on each left click: it clears the old entries, then clones the View
		/// submenu items, whose Click handlers carry over. The button's location is converted from
		/// panel to screen to form coordinates and offset by its height, so the menu opens just
		/// below the button.
		/// </summary>
		private void OnMouseDownDisplayListView(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			try
			{
				if(e.Button == MouseButtons.Left)
				{
					this._displayContextMenu.MenuItems.Clear();
					foreach(MenuItem mItem in this.menuItem1.MenuItems)
					{
						this._displayContextMenu.MenuItems.Add(mItem.CloneMenu());
					}
					this._documentListView.Focus();
					System.Drawing.Point mPoint = this._topDocViewPanel.PointToScreen(this._displayListViewButton.Location);
					System.Drawing.Point cPoint = this.PointToClient(mPoint);
					this._displayContextMenu.Show(this, new System.Drawing.Point(cPoint.X, cPoint.Y + this._displayListViewButton.Height));

				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to display document view context menu.");
			}
		}

		/// <summary>
		/// This handler and the three that follow set the list view mode, then mark the matching
		/// radio item and persist the mode through SetDisplayMenuItemCheck.
		/// </summary>
		private void OnDisplayIconsClicked(object sender, System.EventArgs e)
		{
			try
			{
				this._documentListView.View = System.Windows.Forms.View.LargeIcon;
				SetDisplayMenuItemCheck( this._largeIconLVMenuItem, true );
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to change document view.");
			}
		}

		private void OnDisplaySmallIconsClicked(object sender, System.EventArgs e)
		{
			try
			{
				this._documentListView.View = System.Windows.Forms.View.SmallIcon;
				SetDisplayMenuItemCheck( this._iconLVMenuItem, true );
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to change document view.");
			}
		}

		private void OnDisplayListClicked(object sender, System.EventArgs e)
		{
			try
			{
				this._documentListView.View = System.Windows.Forms.View.List;
				SetDisplayMenuItemCheck( this._listIconLVMenuItem, true );
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to change document view.");
			}
		}

		private void OnDisplayDetailsClicked(object sender, System.EventArgs e)
		{
			try
			{
				this._documentListView.View = System.Windows.Forms.View.Details;
				SetDisplayMenuItemCheck( this._detailIconLVMenuItem, true );
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to change document view.");
			}
		}

		/// <summary>
		/// Clears all four radio items before checking mItem. It must run after View is assigned,
		/// because it stores the list's current View in GlobalSettings.
		/// </summary>
		private void SetDisplayMenuItemCheck( MenuItem mItem, bool bFlag )
		{
			this._largeIconLVMenuItem.Checked = false;
			this._iconLVMenuItem.Checked = false;
			this._listIconLVMenuItem.Checked = false;
			this._detailIconLVMenuItem.Checked = false;
			mItem.Checked = bFlag;
			GlobalSettings.FileOpenSaveListView = this._documentListView.View;
		}

		private void OnRefreshClicked(object sender, System.EventArgs e)
		{
			try
			{
				LoadDocumentList();
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to refresh the list of documents.");
			}
		}


		/// <summary>
		/// Starts an edit on the first selected row only. OnAfterLabelEdit finishes it. Any
		/// exception is discarded without a message.
		/// </summary>
		private void OnRenameClicked(object sender, System.EventArgs e)
		{
			try
			{
				if(!_bAllowRename)
					return;
				foreach(ListViewItem lvItem in _documentListView.SelectedItems)
				{
					lvItem.BeginEdit();
					break;
				}
			}
			catch(Exception te)
			{		
				te.ToString();
				return;
			}
		}

		/// <summary>
		/// Unlocks every selected row in the database and updates the Locked and Locked By cells in
		/// place without reloading the list.
		/// </summary>
		private void OnUnlockDocumentClicked(object sender, System.EventArgs e)
		{
			try
			{
				if(_documentListView.SelectedItems.Count == 0)
					return;
				foreach(ListViewItem lvItem in _documentListView.SelectedItems)
				{
					TagObject tItem = (TagObject)lvItem.Tag;
					_dbHelper.UnLockDocument((string)tItem.Data);
					lvItem.SubItems[3].Text = "No";
					lvItem.SubItems[4].Text = String.Empty;
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to unlock document.");
			}
		}

		private void OnDeleteClick(object sender, System.EventArgs e)
		{
			try
			{
				if(_documentListView.SelectedItems.Count == 0)
				{
					MessageBox.Show("Please select a document to delete.", GlobalSettings.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop);
				}
				else
				{
					DeleteSelectedDocuments();
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to delete selected document(s).");
			}
		}

		/// <summary>
		/// Opens a modal properties dialog for the first selected row that has document info, then
		/// stops.
		/// </summary>
		private void OnDocumentPropertiesClick(object sender, System.EventArgs e)
		{
			try
			{
				foreach(ListViewItem lvItem in _documentListView.SelectedItems)
				{
					TagObject tItem = (TagObject)lvItem.Tag;
					DocumentInfo diInfo = _dbHelper.GetDocumentInfo((string)tItem.Data);
					if(diInfo != null)
					{
						DocumentProperty diProperty = new DocumentProperty(diInfo);
						diProperty.ShowDialog();
						break;
					}
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to show document properties.");
			}
		}
		
		/// <summary>
		/// On right click, builds the list menu's visibility in stages: first from the current node
		/// kind, then from the selection and clipboard formats, and finally from the _bAllow*
		/// flags. The flags come last so they override the earlier choices. The menu opens at the
		/// click point.
		/// </summary>
		private void OnMouseUpDocListView(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			try
			{
				System.Windows.Forms.IDataObject iData = Clipboard.GetDataObject();
				if(e.Button == MouseButtons.Right)
				{
					TagObject tFolder = (TagObject)_currentNode.Tag;
					if(tFolder.Value.ToString() == "TS")
					{
						_newMenuItem.Visible = false;
						_newFolderMenuItem.Visible = false;
					}
					else if(tFolder.Value.ToString() == "DF")
					{
						_newMenuItem.Visible = true;
						_newFolderMenuItem.Visible = true;
					}
					else
					{
						throw new Exception("Unknown foler type used.");
					}
					_openDocumentToolTip.SetToolTip(this._documentListView, String.Empty);
					if (this._documentListView.SelectedItems.Count > 0)
					{
						// Paste is offered only when the clipboard holds a format that
						// OnCutMenuItem writes.
						if(iData != null && (iData.GetDataPresent("CUTDOCARRAY") || iData.GetDataPresent("CUTFILEARRAY")))
							this._pasteMenuItem.Visible = true;
						else
							this._pasteMenuItem.Visible = false;

						//Painfully disable buttons
						this._copyMenuItem.Visible = false;
						this._cutMenuItem.Visible = true;
						this._renameLVMenuItem.Visible = true;
						TagObject tItem = (TagObject)_documentListView.SelectedItems[0].Tag;
						if(tItem.Value.ToString() == "D")
						{
							bool bFlag = true;
							_deleteLVMenuItem.Visible = bFlag;
							_propertiesLVMenuItem.Visible = bFlag;

							menuItem9.Visible = bFlag;	
							// Unlock appears only when the first selected row's Locked cell reads
							// "Yes".
							this._unlockDocumentMenuItem.Visible = (_documentListView.SelectedItems[0].SubItems[3].Text == "Yes") ? true : false;
						}
						else if(tItem.Value.ToString() == "DF")
						{
							_deleteLVMenuItem.Visible = false;
							_propertiesLVMenuItem.Visible = false;
							this.menuItem9.Visible = false;	
							this._unlockDocumentMenuItem.Visible = false;
						}
					}
					else
					{
						this._deleteLVMenuItem.Visible = false;
						this._propertiesLVMenuItem.Visible = false;
						this.menuItem9.Visible = false;	
						this._renameLVMenuItem.Visible = false;
						this._unlockDocumentMenuItem.Visible = false;
						this._copyMenuItem.Visible = false;
						this._cutMenuItem.Visible = false;
						if(iData != null && (iData.GetDataPresent("CUTDOCARRAY") || iData.GetDataPresent("CUTFILEARRAY")))
						{
							this._pasteMenuItem.Visible = true;
							this.menuItem10.Visible = true;
						}
						else
						{
							this._pasteMenuItem.Visible = false;
							this.menuItem10.Visible = false;
						}
					}
					// Runs after the selection-based choices, so these restrictions win over them.
					if(!this._bAllowDeletion)
					{
						this._deleteLVMenuItem.Visible = this._bAllowDeletion;
						this._removeDocumentMenuItem.Visible = this._bAllowDeletion;
						this.menuItem9.Visible = false;	
						this.menuItem3.Visible = false;
					}
					if(!this._bAllowCreation)
					{
						this._newFolderMenuItem.Visible = this._bAllowDeletion;
						this._newMenuItem.Visible = this._bAllowCreation;
					}
					if(!this._bAllowFileMove)
					{
						this._pasteMenuItem.Visible = this._bAllowFileMove;
						this._cutMenuItem.Visible = this._bAllowFileMove;
						this._copyMenuItem.Visible = this._bAllowFileMove;
					}
					if(!this._bAllowRename)
					{
						_renameLVMenuItem.Visible = this._bAllowRename;
					}
					this._documentListViewContextMenu.Show(this._documentListView, new System.Drawing.Point(e.X, e.Y));
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException( excp, "Fail to bring up document context menu.");
			}
		}

		/// <summary>
		/// The save button carries DialogResult.OK. When validation fails, resetting the form's
		/// DialogResult to None keeps the modal form open after the click.
		/// </summary>
		private void OnSave(object sender, System.EventArgs e)
		{
			try
			{
				Utilities.ValidateFilename(this._saveFilenameTextBox.Text);
				this.DialogResult = System.Windows.Forms.DialogResult.OK;
				this.Close();
			}
			catch(Exception excp)
			{
				this.DialogResult = System.Windows.Forms.DialogResult.None;
				MessageBox.Show("Error: " + excp.Message + "\n\nThe specified file name is invalid. Please choose a valid file name to save the document to.", 
					GlobalSettings.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop);
			}
		}

		private void OnSaveCancel(object sender, System.EventArgs e)
		{
			try
			{
				this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
				this.Close();
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to cancel save.");
			}
		}

		/// <summary>
		/// SelectionChangeCommitted fires only for user choices, so resetting SelectedIndex here
		/// does not re-enter this handler.
		/// </summary>
		private void OnSaveLocationChanged(object sender, System.EventArgs e)
		{
			try
			{
				if(_saveLocationDropDown.Text == _saveToDatabase)
				{
					_saveType = SAVE_TYPE.ST_Database;
				}
				else if(_saveLocationDropDown.Text == _saveToDisk)
				{
					MessageBox.Show("Exporting document is not yet supported.");
					_saveType = SAVE_TYPE.ST_Database;
					_saveLocationDropDown.SelectedIndex = 0;
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to change save location.");
			}
		}

		private void OnFileDialogTimerTick(object sender, System.EventArgs e)
		{
			// Nothing to do at this time.
		}
		
		/// <summary>
		/// Runs only while no mouse button is pressed, so dragging does not rewrite the tooltip.
		/// The tooltip text is chosen from the hovered row's colour marker.
		/// </summary>
		private void OnListBoxMouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			try
			{
				if(e.Button != MouseButtons.Left && e.Button == 0)
				{
					ListViewItem lvItem = this._documentListView.GetItemAt(e.X, e.Y);
					if(lvItem != null)
					{
						if(lvItem.ForeColor == this._uncompiledDocColor)
						{
							this._openDocumentToolTip.SetToolTip(this._documentListView, "Document [" + lvItem.SubItems[0].Text + "]\n needs to be compiled.");
						}
						else if(lvItem.ForeColor == this._oldCompiledDocColor)
						{
							this._openDocumentToolTip.SetToolTip(this._documentListView, "Document [" + lvItem.SubItems[0].Text + "]\n format is newer than its compiled component.");
						}
						else
						{
							this._openDocumentToolTip.SetToolTip(this._documentListView, String.Empty);
						}
					}
					else
					{
						this._openDocumentToolTip.SetToolTip(this._documentListView, String.Empty);
					}
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to handle on mouse-move event.");
			}
		}

		/// <summary>
		/// Accepts only the "FILEARRAY" format that OnItemDrag produces.
		/// </summary>
		private void OnDragEnterDirectoryTree(object sender, System.Windows.Forms.DragEventArgs e)
		{
			try
			{
				if(e.Data.GetDataPresent("FILEARRAY"))
				{
					e.Effect = DragDropEffects.All;
				}
				else
				{
					e.Effect = DragDropEffects.None;
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to handle drag enter event.");
			}
		}

		/// <summary>
		/// Acts on the list's current selection, with the tree node under the drop point as the
		/// target. Unlocked documents not already in the target, checked by name, are added there
		/// but keep their list rows. Folders are reparented and their rows removed unless the
		/// target node has the same text or the target already holds that name.
		/// </summary>
		private void OnDragDropDirectoryTree(object sender, System.Windows.Forms.DragEventArgs e)
		{
			try
			{
				if(e.Data.GetData("FILEARRAY") != null)
				{
					ArrayList items = (ArrayList)e.Data.GetData("FILEARRAY");
					System.Drawing.Point p = this._directoryTreeView.PointToClient(new Point(e.X, e.Y));
					TreeNode tn = this._directoryTreeView.GetNodeAt(p.X, p.Y);
					if(tn == null)
					{
						return;
					}
					string sDocumentId = String.Empty;
					string sFolderId   = ((TagObject)tn.Tag).Data.ToString() ;
					foreach(ListViewItem lvItem in this._documentListView.SelectedItems)
					{
						TagObject tItem = (TagObject)lvItem.Tag;
						if(tItem.Value.ToString() == "D")
						{
							if(!_dbHelper.IsDocumentLocked((string)tItem.Data, ref sDocumentId) &&
								!_dbHelper.DoesDocumentExistInFolder(lvItem.Text, sFolderId))
							{
								_dbHelper.AddDocumentToFolder((string)tItem.Data, sFolderId);
							}
						}
						else if(tItem.Value.ToString() == "DF")
						{
							if(tn.Text != lvItem.Text && // Do not move to level down but to the same folder
								!_dbHelper.DoesFolderExist(sFolderId, lvItem.Text))
							{
								_dbHelper.ChangeFolderParent((string)tItem.Data, sFolderId);
								lvItem.Remove();
							}
						}
					}
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to handle drag drop event.");
			}
		}

		/// <summary>
		/// On drop, moves focus to the tree only when the cursor lies inside the tree's client
		/// bounds.
		/// </summary>
		private void OnDragQueryDirectoryTree(object sender, System.Windows.Forms.QueryContinueDragEventArgs e)
		{
			try
			{
				if(e.Action == DragAction.Drop)
				{
					System.Drawing.Point p = this._directoryTreeView.PointToClient(System.Windows.Forms.Cursor.Position);
					if(p.X < 1 || p.Y < 1)
						return;
					if(this._directoryTreeView.Width < p.X || this._directoryTreeView.Height < p.Y)
						return;
					this._directoryTreeView.Focus();
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to handle drag/drop query event.");
			}
		}

		private void OnDragEnter(object sender, System.Windows.Forms.DragEventArgs e)
		{
			try
			{
				if(e.Data.GetDataPresent("FILEARRAY"))
				{
					e.Effect = DragDropEffects.All;
				}
				else
				{
					e.Effect = DragDropEffects.None;
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to handle drag enter event.");
			}
		}

		/// <summary>
		/// Handles drops inside the list. Only a folder row is a valid target, so dropping on a
		/// document row or empty space does nothing. Moved documents and folders have their rows
		/// removed, under the same lock and duplicate-name checks as a drop on the tree.
		/// </summary>
		private void OnDragDrop(object sender, System.Windows.Forms.DragEventArgs e)
		{
			try
			{
				if(e.Data.GetData("FILEARRAY") != null)
				{
					ArrayList items = (ArrayList)e.Data.GetData("FILEARRAY");
					System.Drawing.Point p = this._documentListView.PointToClient(new Point(e.X, e.Y));
					ListViewItem lvItem = this._documentListView.GetItemAt(p.X, p.Y);
					if(lvItem == null)
					{
						return;
					}
					TagObject tItem = (TagObject)lvItem.Tag;
					if(tItem.Value.ToString() == "DF")
					{
						string sDocumentId = String.Empty;
						string sFolderId   = (string)tItem.Data;
						foreach(ListViewItem dItem in this._documentListView.SelectedItems)
						{
							TagObject tDoc = (TagObject)dItem.Tag;
							if(tDoc.Value.ToString() == "D")
							{
								if(!_dbHelper.IsDocumentLocked((string)tDoc.Data, ref sDocumentId) &&
									!_dbHelper.DoesDocumentExistInFolder(dItem.Text, sFolderId))
								{
									_dbHelper.AddDocumentToFolder((string)tDoc.Data, sFolderId);
									dItem.Remove();
								}
							}
							else if(tDoc.Value.ToString() == "DF")
							{
								if(lvItem.Text != dItem.Text && // Do not move to level down but to the same folder
									!_dbHelper.DoesFolderExist(sFolderId, dItem.Text))
								{
									_dbHelper.ChangeFolderParent((string)tDoc.Data, sFolderId);
									dItem.Remove();
								}
							}
						}
					}
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to handle drag drop event.");
			}
		}

		/// <summary>
		/// Packs the Tag objects of all selected rows under "FILEARRAY" and starts the drag from
		/// the list.
		/// </summary>
		private void OnItemDrag(object sender, System.Windows.Forms.ItemDragEventArgs e)
		{
			try
			{
				if(e.Button == MouseButtons.Left)
				{
					// Now let us pack the data and start the drag drop
					if(_documentListView.SelectedItems.Count == 0)
						return;
					ArrayList items = new ArrayList();
					foreach(ListViewItem lvItem in _documentListView.SelectedItems)
					{
						items.Add(lvItem.Tag);
					}
					DataObject iData = new DataObject("FILEARRAY", items);
					_documentListView.DoDragDrop(iData, DragDropEffects.All);
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to handle item drag event.");
			}
		}

		/// <summary>
		/// When a drop lands inside the list's bounds, focus moves to the directory tree.
		/// </summary>
		private void OnDragQuery(object sender, System.Windows.Forms.QueryContinueDragEventArgs e)
		{
			try
			{
				if(e.Action == DragAction.Drop)
				{
					System.Drawing.Point p = this._documentListView.PointToClient(System.Windows.Forms.Cursor.Position);
					if(p.X < 1 || p.Y < 1)
						return;
					if(this._documentListView.Width < p.X || this._documentListView.Height < p.Y)
						return;
					this._directoryTreeView.Focus();
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to handle drag/drop query event.");
			}
		}

		private void OnDirectoryUpButton(object sender, System.EventArgs e)
		{
			try
			{
				this.DoDirectoryUp();
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to handle directory up event.");
			}
		}

		/// <summary>
		/// Only records the cut; nothing moves until paste. The clipboard receives folder ids under
		/// "CUTFILEARRAY", document ids under "CUTDOCARRAY" and the source folder under
		/// "SELECTEDFOLDER". Passing true keeps the data on the clipboard after the application
		/// exits.
		/// </summary>
		private void OnCutMenuItem(object sender, System.EventArgs e)
		{
			try
			{
				if(!_bAllowFileMove)
					return;
				if(this._documentListView.SelectedItems.Count == 0)
					return;
				ArrayList folderList = new ArrayList();
				ArrayList docList    = new ArrayList();
				TagObject tItem = null;
				foreach(ListViewItem lvItem in _documentListView.SelectedItems)
				{
					tItem = (TagObject)lvItem.Tag;
					if(tItem.Value.ToString() == "D")
					{
						docList.Add(tItem.Data.ToString());
					}
					else if(tItem.Value.ToString() == "DF")
					{
						folderList.Add(tItem.Data.ToString());
					}
				}

				DataObject iData = new DataObject("CUTFILEARRAY", folderList);
				iData.SetData("CUTDOCARRAY", docList);
				iData.SetData("SELECTEDFOLDER", this._currentFolderId);
				Clipboard.SetDataObject(iData, true);
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to perform cut.");
			}
		}

		/// <summary>
		/// Documents move by removal from the recorded source folder followed by addition to the
		/// current one. Folders are reparented into the current folder. A paste into the source
		/// folder, or of a folder into itself, throws before that item changes, but earlier moves
		/// stay applied and the clipboard keeps its data. Success empties the clipboard and reloads
		/// the list.
		/// </summary>
		private void OnPasteMenuItem(object sender, System.EventArgs e)
		{
			try
			{
				if(!_bAllowFileMove)
					return;
				IDataObject iData = Clipboard.GetDataObject();
				if(iData == null)
					return;
				ArrayList folderList = (ArrayList)iData.GetData("CUTFILEARRAY");
				ArrayList docList    = (ArrayList)iData.GetData("CUTDOCARRAY");
				string sSourceFolder = (string)iData.GetData("SELECTEDFOLDER");

				if(docList != null)
				{
					foreach(string docId in docList)
					{
						if(sSourceFolder == this._currentFolderId)
							throw new Exception("Document(s) cannot be copied to the same folder.");
						this._dbHelper.RemoveDocumentFromFolder(docId, sSourceFolder);
						this._dbHelper.AddDocumentToFolder(docId, this._currentFolderId);
					}
				}
				if(folderList != null)
				{
					FolderInfo folderInfo;
					foreach(string folderId in folderList)
					{
						folderInfo = this._dbHelper.GetFoldersInfo(folderId);
						if(folderInfo != null)
						{
							if(folderInfo.Id == this._currentFolderId)
								throw new Exception("Folder(s) cannot be copied to the same folder.");
							this._dbHelper.ChangeFolderParent(folderId, this._currentFolderId);
						}
					}
				}
				DataObject empty = new DataObject();
				Clipboard.SetDataObject(empty);
				LoadDocumentList();
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to perform paste.");
			}
		}

		private void OnCopyMenuItem(object sender, System.EventArgs e)
		{
			try
			{
				if(!_bAllowFileMove)
					return;
				throw new Exception("Not yet implemented.\nWill require documents to be duplicated.");
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to perform copy.");
			}
		}

		/// <summary>
		/// Goes nowhere at the root. Otherwise it selects the parent node, which raises AfterSelect
		/// and reloads the list.
		/// </summary>
		private void DoDirectoryUp()
		{
			try
			{
				if(_currentFolderId == GlobalSettings.RootDocumentFolderId)
					return;
				this._currentNode = this._currentNode.Parent;
				this._directoryTreeView.SelectedNode = this._currentNode;
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to handle directory up event.");
			}
		}

		/// <summary>
		/// Records the new folder id, publishes it, and remembers the node before loading. New
		/// folders can be created only under "DF" nodes.
		/// </summary>
		private void OnDirectorySelectionChanged(object sender, System.Windows.Forms.TreeViewEventArgs e)
		{
			try
			{
				_currentFolderId = ((TagObject)e.Node.Tag).Data.ToString();
				GlobalSettings.CurrentSelectedDocumentFolderId = _currentFolderId;
				_currentNode = e.Node;
                TagObject tFolder = (TagObject)_currentNode.Tag;
                if (tFolder.Value.ToString() == "TS")
                {
                    this._newDirButton.Enabled = false;
                }
                else if (tFolder.Value.ToString() == "DF")
                {
                    this._newDirButton.Enabled = true;
                }
                else
                {
                    throw new Exception("Unknown foler type used.");
                }
				LoadDocumentList();
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to select directory.");
			}
		}

		/// <summary>
		/// Adds child folder nodes depth-first, with [4] as the display name and [2] as the id.
		/// Each level wraps its failure, so one error deep in the tree arrives nested several
		/// times.
		/// </summary>
		private void PopulateFolderChildren(TreeNode parentNode, string id)
		{
			try
			{
				string [][] folders = _dbHelper.GetFolders(id);
				if(folders == null)
				{
					return;
				}
				foreach(string[] folderInfo in folders)
				{
                    TreeNode tNode = new TreeNode(folderInfo[4], 5, 6); 
					tNode.Tag = new TagObject( "DF", folderInfo[2], null);// Id set here
					parentNode.Nodes.Add(tNode);
					this.PopulateFolderChildren(tNode, folderInfo[2]);
				}
			}
			catch(Exception excp)
			{
				throw new Exception("Fail to populate directory sub-folders.", excp);
			}
		}

		/// <summary>
		/// Finishes tree label edits. An empty or unchanged label cancels. The name is validated
		/// and checked for duplicates among the children of _currentFolderId. A node with no Tag
		/// becomes a new folder, and any other node is renamed.
		/// </summary>
		private void OnDirectoryLabelEditEnd(object sender, System.Windows.Forms.NodeLabelEditEventArgs e)
		{
			try
			{
				if(e.Label == null || e.Label == String.Empty)
				{
					e.CancelEdit = true;
					return;
				}
				if(e.Label == e.Node.Text)
				{
					e.CancelEdit = true;
					return;
				}
				Utilities.ValidateFilename(e.Label);
				if(this._dbHelper.DoesFolderExist(this._currentFolderId, e.Label))
				{
					MessageBox.Show("Folder name already exists. Please choose another name to use.", GlobalSettings.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop);
					e.CancelEdit = true;
					return;
				}
				if(e.Node.Tag == null)
				{
					// New directory created
					string FolderId = _dbHelper.CreateNewFolder(this._currentFolderId, e.Label, String.Empty);
					e.Node.Tag = new TagObject("DF", FolderId, null);
				}
				else
				{
					FolderInfo folderInfo = new FolderInfo();
					folderInfo.Id = ((TagObject)e.Node.Tag).Data.ToString();
					folderInfo.Name = e.Label;
					_dbHelper.RenameFolder(folderInfo);
				}
			}
			catch(Exception excp)
			{
				e.CancelEdit = true;
				_errorHandler.HandleException(excp, "Fail to changed directory name.");
			}
		}

		/// <summary>
		/// Does nothing under template sets. It picks the first free "New Folder N" name counting
		/// from 1, so with "New Folder 1" and "New Folder 2" present it creates "New Folder 3". The
		/// folder is created in the database and added as a tree node, without reloading the list.
		/// </summary>
		private void OnNewFolder(object sender, System.EventArgs e)
		{
			try
			{
				TagObject tFolder = (TagObject)_currentNode.Tag;
				if(tFolder.Value.ToString() == "TS")
				{
					return;
				}
				string sTemplateName = "New Folder";
				int countFolder = 1;
				while (this._dbHelper.DoesFolderExist(this._currentFolderId, sTemplateName + " " + countFolder.ToString() ))
				{
					++countFolder;
				}
                TreeNode tNode = new TreeNode(sTemplateName + " " + countFolder.ToString(), 5, 6);
				string FolderId = _dbHelper.CreateNewFolder(this._currentFolderId, tNode.Text, String.Empty);
				tNode.Tag = new TagObject( "DF", FolderId, null);
				this._currentNode.Nodes.Add(tNode);
				this._currentNode.ExpandAll();
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to create a new folder.");
			}
		}

		/// <summary>
		/// Menu visibility follows the selected node (_currentNode), not the node under the cursor.
		/// The root folder offers New but neither Rename nor Delete. The _bAllow* flags are applied
		/// last and override the rest.
		/// </summary>
		private void OnDirectoryTreeMouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			try
			{
				if(e.Button == MouseButtons.Right)
				{
					TagObject tFolder = (TagObject)_currentNode.Tag;
					if(tFolder.Value.ToString() == "TS")
					{
						this._dtDeleteFolderMenuItem.Visible = false;
						this._dtNewFolderMenuItem.Visible = false;
						this._dtRenameFolderMenuItem.Visible = false;
						this.menuItem2.Visible = false;
					}
					else if(tFolder.Value.ToString() == "DF")
					{
						if(tFolder.Data.ToString() == GlobalSettings.RootDocumentFolderId)
						{
							this._dtDeleteFolderMenuItem.Visible = false;
							this._dtNewFolderMenuItem.Visible = true;
							this._dtRenameFolderMenuItem.Visible = false;
							this.menuItem2.Visible = true;
						}
						else
						{
							this._dtDeleteFolderMenuItem.Visible = true;
							this._dtNewFolderMenuItem.Visible = true;
							this._dtRenameFolderMenuItem.Visible = true;
							this.menuItem2.Visible = true;
						}
					}
					if(!this._bAllowDeletion)
					{
						this._dtDeleteFolderMenuItem.Visible = this._bAllowDeletion;
						this._dtNewFolderMenuItem.Visible = this._bAllowDeletion;
						this.menuItem2.Visible = false;
					}
					if(!this._bAllowCreation)
					{
						this._dtNewFolderMenuItem.Visible = this._bAllowCreation;
					}
					if(!this._bAllowRename)
					{
						this._dtRenameFolderMenuItem.Visible = this._bAllowRename;
					}
					this._directoryContextMenu.Show(this._directoryTreeView, new System.Drawing.Point(e.X, e.Y));
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to bring up directory menu.");
			}
		}

		private void OnNewDirectory(object sender, System.EventArgs e)
		{
			try
			{
				OnNewFolder (sender, e);
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to create a new Directory");
			}
		}

		/// <summary>
		/// Starts a label edit on the selected node. OnDirectoryLabelEditEnd completes it.
		/// </summary>
		private void OnRenameDirectory(object sender, System.EventArgs e)
		{
			try
			{
				if(_currentNode != null)
				{
					_currentNode.BeginEdit();
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to create a new Directory");
			}
		}

		/// <summary>
		/// Asks for confirmation only when the folder holds documents or subfolders. DeleteFolder
		/// then empties and deletes it, and the tree node is removed while _currentNode moves to
		/// its parent.
		/// </summary>
		private void OnDeleteDirectory(object sender, System.EventArgs e)
		{
			try
			{
				TagObject tFolder = (TagObject)this._currentNode.Tag;
				if(tFolder.Value.ToString() == "TS")
				{
					return;
				}
				string [][] documents = this._dbHelper.GetDocumentsInFolder(tFolder.Data.ToString());
				string [][] folders = this._dbHelper.GetFolders(tFolder.Data.ToString());
				if((documents != null && documents.Length > 0) || (folders != null && folders.Length > 0))
				{
					if(DialogResult.Yes != MessageBox.Show("Folder contains documents/sub-folders.\nDo you wish to continue?", GlobalSettings.ApplicationTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning))
						return;
				}

				DeleteFolder(tFolder.Data.ToString());
				TreeNode tNode = this._currentNode;
				this._currentNode = this._currentNode.Parent;
				tNode.Remove();
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to delete document folder.");
			}
		}

		/// <summary>
		/// Deletes in post-order: this folder's documents first (each may prompt), then each
		/// subfolder recursively, and the folder itself last. An Abort from RemoveDocument throws
		/// and stops everything, leaving what was already removed. A No answer only skips that
		/// document.
		/// </summary>
		private void DeleteFolder(string folderId)
		{
			try
			{
				// Get documents and remove them first
				string [][] documents = this._dbHelper.GetDocumentsInFolder(folderId);
				if(documents != null)
				{
					foreach(string[] docInfo in documents)
					{
						if(DialogResult.Abort == RemoveDocument(folderId, docInfo[0]))
						{
							throw new Exception("User aborted action.");
						}
					}
				}
				// Get folders and initiate delete folder for them
				string [][] folders = this._dbHelper.GetFolders(folderId);
				if(folders != null)
				{
					foreach(string[] folderInfo in folders)
					{
						this.DeleteFolder(folderInfo[2]);
					}
				}
				// Delete the folder
				this._dbHelper.DeleteFolder(folderId);
			}
			catch(Exception excp)
			{
				throw new Exception("Fail to delete folder and its contents.", excp);
			}
		}

		/// <summary>
		/// Rebuilding the tree resets the current folder to the root before the list reloads.
		/// </summary>
		private void OnRefreshDirectory(object sender, System.EventArgs e)
		{
			try
			{
				this.InitializeDirectoryTree();
				this.LoadDocumentList();
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to create a new Directory");
			}
		}

		/// <summary>
		/// Runs RemoveDocument for each selected document and stops at the first Abort. Any other
		/// result, including the Cancel returned for a No answer, removes the row from the list.
		/// Folder rows are removed from the list without a database call.
		/// </summary>
		private void OnRemoveDocument(object sender, System.EventArgs e)
		{
			try
			{
				if(_documentListView.SelectedItems.Count == 0)
					return;
				foreach(ListViewItem lvItem in _documentListView.SelectedItems)
				{
					TagObject tItem = (TagObject)lvItem.Tag;
					if(tItem.Value.ToString() == "D")
					{
						if(DialogResult.Abort == RemoveDocument(this._currentFolderId, tItem.Data.ToString()))
							return;
					}
					lvItem.Remove();
				}
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to remove document from folder.");
			}
		}

		/// <summary>
		/// Maps a removal to a database action. When the document is in only one folder, the prompt
		/// decides: Yes deletes it and returns OK, No returns Cancel with no change, and Cancel
		/// returns Abort. Any other folder count unlinks it from this folder only and returns OK.
		/// </summary>
		private DialogResult RemoveDocument(string folder, string documentId)
		{
			try
			{
				int FolderCount = _dbHelper.GetDocumentFolderCount(documentId);
				if(FolderCount == 1)
				{
					DialogResult eAns = MessageBox.Show("This is the only folder this document exist in. By removing the document from this folder will cause the document to be permanently delete.\n\nDo you wish to delete this document?", 
						GlobalSettings.ApplicationTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning);
					if(eAns == DialogResult.Cancel)
					{
						return DialogResult.Abort;
					}
					else if(eAns == DialogResult.Yes)
					{
						_dbHelper.DeleteDocument(documentId, false);
					}
					else
					{
						return DialogResult.Cancel;
					}
				}
				else
				{
					_dbHelper.RemoveDocumentFromFolder(documentId, folder);
				}
				return DialogResult.OK;
			}
			catch(Exception excp)
			{
				throw new Exception("Fail to remove document from folder.", excp);
			}
		}

		/// <summary>
		/// Refills the printer combo paired with the mode's generator combo: an empty entry, the
		/// two placeholders, then the name in [1] of each printer row. A null printer list leaves
		/// the combo cleared and its Enabled state unchanged.
		/// </summary>
		private void OnGeneratorSelectionChanged(object sender, System.EventArgs e)
		{
			try
			{
				ComboBox boxToUse;
				ComboBox printerToUse;
				if(_dialogType == DIALOG_TYPE.DT_GENERATE_OPEN)
				{
					boxToUse = _generateServerComboBox;
					printerToUse = _printerServerComboBox;
				}
				else
				{
					boxToUse = _triggerGeneratorComboBox;
					printerToUse = _triggerPrinterComboBox;
				}
				
				string generator = (string)boxToUse.SelectedItem;
				if(generator == string.Empty)
				{
					return;
				}
				printerToUse.Items.Clear();
				string[][] printers = this._dbHelper.GetAvailablePrinters(generator);
				if(printers == null)
				{
					return;
				}

				printerToUse.Items.Add( String.Empty );
				printerToUse.Items.Add(_sDefaultValue);
				printerToUse.Items.Add(_sUserSelectValue);
				foreach(string[] pInfo in printers)
				{
					printerToUse.Items.Add(pInfo[1]);
				}
				printerToUse.Enabled = true;
			}
			catch(Exception excp)
			{
				_errorHandler.HandleException(excp, "Fail to handle generater selection change.");
			}
		}
		#endregion

		#region Parameter Retrievers

        public Settings DocSettings
        {
            get { return m_oSettings; }
        }

		public int DocumentCount
		{
			get
			{
				return _documentCount;
			}
		}

		/// <summary>
		/// Null until OpenOrOfflineClicked runs, and then holds only document ids, with unused
		/// trailing slots left null.
		/// </summary>
		public string[] SelectedDocuments
		{
			get
			{
				return _selectedDocuments;
			}
		}

		public string[] SelectedDocumentNames
		{
			get
			{
				return _selectedDocumentNames;
			}
		}
		public string SelectedDocumentName
		{
			set
			{
				_selectedDocumentName = value;
			}
		}
		/// <summary>
		/// Returns an empty string for &lt;Default&gt; and for modes other than generate and
		/// template select. &lt;Prompt&gt; and real names pass through as text. The setter is
		/// ignored in the other modes.
		/// </summary>
		public string SelectedGenerator
		{
			get
			{
				if(_dialogType == DIALOG_TYPE.DT_GENERATE_OPEN)
				{
					if(_sDefaultValue == this._generateServerComboBox.Text)
						return String.Empty;
					else
						return this._generateServerComboBox.Text;
				}
				else if (_dialogType == DIALOG_TYPE.DT_TEMPLATE_SELECT)
				{
					if(_sDefaultValue == this._triggerGeneratorComboBox.Text)
						return String.Empty;
					else
						return this._triggerGeneratorComboBox.Text;
				}
				else
					return String.Empty;
			}
			set
			{
				if(_dialogType == DIALOG_TYPE.DT_GENERATE_OPEN)
					this._generateServerComboBox.Text = value;
				else if(_dialogType == DIALOG_TYPE.DT_TEMPLATE_SELECT)
					this._triggerGeneratorComboBox.Text = value;
			}
		}

		/// <summary>
		/// Generate mode returns the combo text as is, placeholders included. Template mode returns
		/// an empty string while the trigger generator combo has no text, and its setter is skipped
		/// in that case too.
		/// </summary>
		public string SelectedPrinter
		{
			get
			{
				if(_dialogType == DIALOG_TYPE.DT_GENERATE_OPEN)
				{
					return this._printerServerComboBox.Text;
				}
				else if(_dialogType == DIALOG_TYPE.DT_TEMPLATE_SELECT)
				{
					if(this._triggerGeneratorComboBox.Text != String.Empty)
						return this._triggerPrinterComboBox.Text;
					else
						return String.Empty;
				}
				else
				{
					return String.Empty;
				}
			}
			set
			{
				if(_dialogType == DIALOG_TYPE.DT_GENERATE_OPEN)
				{
					this._printerServerComboBox.Text = value;
				}
				else if(_dialogType == DIALOG_TYPE.DT_TEMPLATE_SELECT)
				{
					if(this._triggerGeneratorComboBox.Text != String.Empty)
						this._triggerPrinterComboBox.Text = value;
				}
			}
		}

		public string Message
		{
			get
			{
				return _messageLabel.Text;
			}
			set
			{
				_messageLabel.Text = value;
			}
		}

		public bool AllowMultiSelect
		{
			get
			{
				return this._documentListView.MultiSelect;
			}
			set
			{
				this._documentListView.MultiSelect = value;
			}
		}

		/// <summary>
		/// The setter throws on an invalid name before assigning, so the text box keeps its old
		/// value.
		/// </summary>
		public string SaveAsFilename
		{
			get
			{
				return _saveFilenameTextBox.Text;
			}
			set
			{
				Utilities.ValidateFilename(value);
				_saveFilenameTextBox.Text = value;
			}
		}

		public string SaveDescription
		{
			get
			{
				return _saveDescriptionTextBox.Text;
			}
			set
			{
				_saveDescriptionTextBox.Text = value;
			}
		}

		public SAVE_TYPE SaveType
		{
			get
			{
				return _saveType;
			}
			set
			{
				_saveType = value;
			}
		}

		public bool TriggerGenerate
		{
			get
			{
				return true;
			}
		}

		/// <summary>
		/// Reads the generator panel's printer combo whatever the dialog mode.
		/// </summary>
		public bool TriggerPrint
		{
			get
			{
				if(this._printerServerComboBox.Text != String.Empty)
				{
					return true;
				}
				return false;
			}
		}

		public bool TriggerSave
		{
			get
			{
				return true;
			}
		}
		#endregion

		#region Properties

		/// <summary>
		/// Shows the panel set, title and button text for the mode. The generate and
		/// template-select modes also turn off label editing and the create, delete, move and
		/// rename flags. No branch sets those flags back to true, so later switching to a less
		/// restricted mode keeps them off.
		/// </summary>
		public DIALOG_TYPE DialogType
		{
			set
			{
				_dialogType = value;
				switch(_dialogType)
				{
					case DIALOG_TYPE.DT_FORMAT_OPEN:
						this._openPanel.Visible = true;
						this._savePanel.Visible = false;
						this._generatorOptionPanel.Visible = false;
						this.Text = "Open Document";
						this._openButton.Text = "Open";
						AcceptButton = _openButton;
						CancelButton = _cancelButton;
						break;
					case DIALOG_TYPE.DT_FORMAT_SAVE:
						this._openPanel.Visible = false;
						this._savePanel.Visible = true;
						this._generatorOptionPanel.Visible = false;
						this.AcceptButton = this._saveButton;
						this.CancelButton = this._cancelSaveButton;
						this.Text = "Save Document";
						break;
					case DIALOG_TYPE.DT_GENERATE_OPEN:
						this._openPanel.Visible = true;
						this._savePanel.Visible = false;
						this._generatorOptionPanel.Visible = true;
						this.Text = "Generate Document";
						this._openButton.Text = "Generate";
						AcceptButton = _openButton;
						CancelButton = _cancelButton;
						this._newDirButton.Visible = false;
						this._directoryTreeView.LabelEdit = false;
						this._documentListView.LabelEdit = false;
						_bAllowCreation = false;
						_bAllowDeletion = false;
						_bAllowFileMove = false;
						_bAllowRename   = false;
						break;
					case DIALOG_TYPE.DT_SELECT_DOCUMENT:
						this._openPanel.Visible = true;
						this._savePanel.Visible = false;
						this._generatorOptionPanel.Visible = false;
						this.Text = "Select Document";
						this._openButton.Text = "Select";
						AcceptButton = _openButton;
						CancelButton = _cancelButton;
						break;
					case DIALOG_TYPE.DT_TEMPLATE_SELECT:
						this._openPanel.Visible = true;
						this._savePanel.Visible = false;
						this._generatorOptionPanel.Visible = false;
						this._templateOptionPanel.Visible = true;
						this._templateOptionPanel.BringToFront();
						this.Text = "Select Document";
						this._openButton.Text = "Select";
						AcceptButton = _openButton;
						CancelButton = _cancelButton;
						this._newDirButton.Visible = false;
						this._directoryTreeView.LabelEdit = false;
						this._documentListView.LabelEdit = false;
						_bAllowCreation = false;
						_bAllowDeletion = false;
						_bAllowFileMove = false;
						_bAllowRename   = false;
						break;
				}
			}
			get
			{
				return _dialogType;
			}
		}

		private void OnDirectoryUp(object sender, System.EventArgs e)
		{
			this.DoDirectoryUp();
		}

		/// <summary>
		/// Several handlers touch categories only while this panel is visible. Hiding it makes
		/// opening skip the category rewrite and selection skip the category refresh.
		/// </summary>
		private void OnCategoryHideShow(object sender, System.EventArgs e)
		{
			_categoryPanel.Visible = !_categoryPanel.Visible;
			_categoryShowButton.Checked = _categoryPanel.Visible;
		}


        private void ckOffline_CheckedChanged(object sender, EventArgs e)
        {
            SetVisibleControls();
        }

        /// <summary>
        /// Keeps the option checkboxes consistent and picks its combo pair by the initial dialog
        /// type. Offline or the portal box forces Save on and disables it. The portal box wins over
        /// Offline and clears it. Offline alone shows the server labels and combos and hides Print.
        /// With neither set, a checked Print forces Save on. Otherwise everything is re-enabled and
        /// the combos are cleared and hidden. Checked changes made here re-enter through the
        /// CheckedChanged handlers.
        /// </summary>
        private void SetVisibleControls()
        {
            ComboBox generatorSelectCombo = _printerServerComboBox;
            ComboBox printSelectCombo = _generateServerComboBox;
            if (m_dtInitialDialogType == DIALOG_TYPE.DT_TEMPLATE_SELECT)
            {
                generatorSelectCombo = _triggerPrinterComboBox;
                printSelectCombo = _triggerGeneratorComboBox;
            }

            if (ckNextMD.Checked || ckOffline.Checked)
            {
                ckSave.Enabled = false;
                ckSave.Checked = true;
                // Clearing ckOffline here raises ckOffline_CheckedChanged, which runs this method
                // again with only the portal box set.
                if (ckNextMD.Checked)
                {
                    ckOffline.Enabled = false;
                    ckOffline.Checked = false;
                }
                else if (ckOffline.Checked)
                {
                    ckNextMD.Checked = false;
                    ckNextMD.Enabled = false;
                    lblGenerateServer.Visible = true;
                    lblPrinter.Visible = true;
                    lblGenerator2.Visible = true;
                    lblPrinter2.Visible = true;
                    generatorSelectCombo.Visible = true;
                    printSelectCombo.Visible = true;
                    ckPrint.Visible = false;
                }
            }
            else
            {
                if(ckPrint.Checked)
                {
                    ckSave.Enabled = false;
                    ckSave.Checked = true;
                }
                else
                {
                    ckPrint.Visible = true;
                    ckOffline.Enabled = true;
                    ckNextMD.Enabled = true;
                    ckSave.Enabled = true;
                    lblGenerateServer.Visible = false;
                    lblPrinter.Visible = false;
                    lblGenerator2.Visible = false;
                    lblPrinter2.Visible = false;
                    // Example: unchecking Print with Offline and the portal box off lands here.
                    // Save is re-enabled but stays checked, and both combos lose their selection.
                    generatorSelectCombo.SelectedItem = null;
                    printSelectCombo.SelectedItem = null;
                    generatorSelectCombo.Visible = false;
                    printSelectCombo.Visible = false;
                }
            }
        }

        private void ckNextMD_CheckedChanged(object sender, EventArgs e)
        {
            SetVisibleControls();
        }

        private void ckPrint_CheckedChanged(object sender, EventArgs e)
        {
            SetVisibleControls();
        }
		#endregion

	}
}
