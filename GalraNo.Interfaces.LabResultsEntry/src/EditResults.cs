/*
 * Lets a user pick a lab order, or open an existing panel, and enter or edit its results before
 * saving them and sending workflow notices. Read-only text boxes show order, patient and provider
 * details, and a masked box with a date picker holds the collection date and time. A two-level
 * grid is grouped by the panel column, so each top-level group-by row holds one panel row (tagged
 * with a LabPanel) whose children are result rows (tagged with LabResult). Cell edits are written
 * straight into those tagged objects, and m_Panels maps the panel text shared by a panel and its
 * results back to the LabPanel. On Commit the code checks the order, the collection date, every
 * panel and every result, then saves each panel in its own transaction and creates to-do items for
 * the users it finds.
 */
using System;
using System.Drawing;
using System.Collections;
using System.Data;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using GalraNo.Data;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win;
using GalraNo.Core;

namespace GalraNo.Interfaces.LabResultsEntry
{
	/// <summary>
	/// User Interface to edit lab result
	/// </summary>
	internal class EditResults : System.Windows.Forms.UserControl
	{
        /// <summary>
        /// Chooses between adding panels for a newly found order (New) and editing a panel handed
        /// in (Edit). The mode decides whether Find Order is allowed, whether a missing order still
        /// passes validation, and whether Load fills the grid from the active panel.
        /// </summary>
        private enum ResultMode
		{
			None = 0,	// When no results are edited
			Edit = 1,	// When result is edited
			New = 2		// When new result is added
		}

		private const int WM_CLOSE = 0x0010;

		/// <summary>
		/// Set once in the constructor. Edit makes ValidateOrder pass with no order selected,
		/// blocks Find Order, and makes Load call PopulateResults. New makes Commit skip panels
		/// whose results are all deleted or detached.
		/// </summary>
		private ResultMode	m_Mode;		// Displays mode of result edit dialog.
		private Form		m_parent;	// Owner form which launched this dialog
		/// <summary>
		/// Set by cell edits, new and deleted result rows and collection date changes.
		/// btnCancel_Click reads it to decide whether to ask before discarding, and btnApply_Click
		/// clears it after saving.
		/// </summary>
		private bool		m_Dirty;	// To track changes to data

		/// <summary>
		/// When set and no order is selected, its fields fill the header boxes and its results fill
		/// the grid.
		/// </summary>
		private LabPanel		m_ActivePanel;	// Lab panel passed as an input
		/// <summary>
		/// Set only by the Find Order dialog. When present it fills the header boxes, is assigned
		/// to every panel that gets saved, and is passed to the workflow update so the order is not
		/// loaded again.
		/// </summary>
		private Order			m_OrderSelected;// Order selected by user to assign panel
		
		/// <summary>
		/// Each of these strings is the key of a grid column, a data source column and a cell
		/// lookup, so a rename has to match in every band that uses it.
		/// </summary>
		private const string	COL_PANEL			= "Panel";			// Name of the column display Accession+Battery
		private const string	COL_COMP			= "Component";		// Name of column to display Lab component id and description
		private const string	COL_CODE_SYS		= "Coding System";	// Name od column to display lab component code system
		private const string	COL_UNIT			= "Unit";			// Name of column to display lab component result unit of measures
		private const string	COL_RANGE			= "Range";			// Name of column to display lab component result range
		private const string	COL_RSLT			= "Result";			// Name of column to display lab component result value
		private const string	COL_FLAG			= "Flag";			// Name of column to display lab component result flag
		private const string	COL_COLL_DATE		= "Coll.Date";		// Name of column to display panel collection date
		private const string	COL_COLL_TIME		= "Coll.Time";		// Name of column to display panel collection time
		private const string	COL_OBS_DATE		= "Obs.Date";		// Name of column to display lab component observation date
		private const string	COL_OBS_TIME		= "Obs.Time";		// Name of column to display lab component observation time
		private const string	COL_COMP_KEY		= "Comp.Key";		// Hidden column to save lab component key acquired during input
		/// <summary>
		/// Its cell text is copied into the panel's COMMENTS field.
		/// </summary>
		private const string	COL_PANEL_COMMENT	= "Panel Comment";	// Name of column to display test category of the panel
		private const string	COL_RSLT_COMMENT	= "Result Comment";	// Name of column to display lab result comments
		/// <summary>
		/// Shows the status value list; only the first character of the chosen item is stored on
		/// the panel.
		/// </summary>
		private const string	COL_RSLT_STATUS		= "Result Status";	// Name of column to display status of the panel

		/// <summary>
		/// Passed as the subject of every to-do item this control creates.
		/// </summary>
		private const string	m_LabSubject		= "Lab Results";	// Subject for Lab results for workflow
		
		/// <summary>
		/// The Return key handler compares an observation cell's text with these empty masks and
		/// treats a match as no value typed.
		/// </summary>
		private const string	MASK_TIME			= "__:__:__";		// Mask for time entry
		private const string	MASK_DATE			= "__/__/____";		// Mask for date entry

		/// <summary>
		/// Used to freeze painting of the grid while the observation date cell has its value put
		/// back after its dropdown is toggled; passing IntPtr.Zero ends the freeze.
		/// </summary>
		[DllImport("user32.dll")] public static extern bool LockWindowUpdate(IntPtr hWndLock);

		/// <summary>
		/// Creates the panels built for a newly picked order and removes the ones that end up with
		/// no results.
		/// </summary>
		private LabPanelManager	m_pnlMgr				= new LabPanelManager();	// Panel Manager
		private ArrayList		m_TestCompKey			= new ArrayList();
		/// <summary>
		/// Key is the panel text shown in COL_PANEL, value is its LabPanel, so a result row finds
		/// its panel from its own hidden panel cell. Hashtable.Add throws on a duplicate key, so
		/// each panel text must be distinct within one grid load. The table is cleared whenever the
		/// grid is rebuilt.
		/// </summary>
		private Hashtable		m_Panels				= new Hashtable();			// To avoid searching while updating panel data 
		/// <summary>
		/// Created in SetConnection; its driver becomes the shared connection used by every query
		/// here.
		/// </summary>
		private GalraNo.Data.DatabaseClient m_dbConn;
		/// <summary>
		/// Built on first use by GetFlagsValueList. PopulateResults also walks it to turn a stored
		/// flag code back into display text, so it must exist before results are loaded.
		/// </summary>
		private Infragistics.Win.ValueList	m_flagList;
		private Infragistics.Win.ValueList	m_statusList;

        private System.Windows.Forms.ToolTip	toolTip1;
		private System.Windows.Forms.Label	lblProvider;
		private System.Windows.Forms.Label	lblPersonNum;
		private System.Windows.Forms.TextBox	tbPersonNum;
		private System.Windows.Forms.Label	lblDesc;
		private System.Windows.Forms.Label	lblOrder;
		private System.Windows.Forms.Label	lblPatient;
		private System.Windows.Forms.TextBox	tbLabSystem;
		private System.Windows.Forms.Label	lblSSN;
		private System.Windows.Forms.Label	lblLabSystem;
		private System.Windows.Forms.TextBox	tbSSN;
		private System.Windows.Forms.Label	lblBirthDate;
		private System.Windows.Forms.Label	lblOrderDate;
		private System.Windows.Forms.Button btnFindOrder;
		private System.Windows.Forms.TextBox	tbBirthDate;
		private System.Windows.Forms.TextBox	tbOrderDate;
		private System.Windows.Forms.TextBox	tbPrvLName;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.TextBox	tbPrvMI;
		private System.Windows.Forms.TextBox	tbPrvFName;
		private System.Windows.Forms.Label	lblLine5;
		private System.Windows.Forms.Label	lblLine2;
		private System.Windows.Forms.Label	lblLine1;
		private System.Windows.Forms.Label	lblOrderInfo;
		private System.Windows.Forms.Label	lblLine4;
		private System.Windows.Forms.Button btnNew;
		private System.Windows.Forms.Button btnDelete;
		private System.Windows.Forms.Button btnFirst;
		private System.Windows.Forms.Button btnPrev;
		private System.Windows.Forms.Button btnNext;
		private System.Windows.Forms.Button btnLast;
		private System.Windows.Forms.TextBox	tbPatLName;
		private System.Windows.Forms.TextBox	tbPatMI;
		private System.Windows.Forms.TextBox	tbPatFName;
		private System.Windows.Forms.Button btnClear;
		private System.Windows.Forms.Label	lblTestResults;
		private System.Windows.Forms.Label	lblLine3;
		private System.Windows.Forms.Label	lblPrvMI;
		private System.Windows.Forms.Label	lblPrvFName;
		private System.Windows.Forms.Label	lblPrvLName;
		private System.Windows.Forms.Label	lblPatMI;
		private System.Windows.Forms.Label	lblPatFName;
		private System.Windows.Forms.Label	lblPatLName;
		private System.Windows.Forms.TextBox	tbOrderDesc;
        private System.Windows.Forms.TextBox	tbOrderNum;
        private System.Windows.Forms.Label	lblPhone;
        private System.Windows.Forms.Label	lblCollDate;
        private System.Windows.Forms.TextBox	tbPhone;
        /// <summary>
        /// Holds the collection date and time used for panels whose own date and time cells are
        /// empty. Its text equal to MASK_COLL_DATE_TIME means nothing was entered.
        /// </summary>
        private GalraNo.Interfaces.Controls.MaskEdit	maskCollDate;
        /// <summary>
        /// Choosing a value here overwrites the masked box text with the picker value.
        /// </summary>
        private System.Windows.Forms.DateTimePicker	dtCollection;
		private System.Windows.Forms.Label label1;
        /// <summary>
        /// Band 0 holds panel rows and band 1 holds result rows; grouping by COL_PANEL adds the
        /// group-by rows at the top level.
        /// </summary>
        private Infragistics.Win.UltraWinGrid.UltraGrid	ultraGrid1;
        private Infragistics.Win.UltraWinDataSource.UltraDataSource	ultraDataSource1;
		private Infragistics.Win.UltraWinDataSource.UltraDataSource ultraDataSource2;
		private Infragistics.Win.UltraWinDataSource.UltraDataSource ultraDataSource3;
        private System.ComponentModel.IContainer components;
		/// <summary>
		/// Holds the empty template text of the masked box. Comparing the box text with it tells an
		/// untouched box from a partly typed one.
		/// </summary>
		private readonly string MASK_COLL_DATE_TIME;	// Mask for Collection Date Time value


		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="parent">Owner Form</param>
		public EditResults(System.Windows.Forms.Form parent)
		{
			// This call is required by the Windows Form Designer.
			InitializeComponent();

            // Must come after InitializeComponent so the captured text is the empty template set
            // by the designer, which every later "nothing entered" check compares against.
            MASK_COLL_DATE_TIME = this.maskCollDate.Text;

			// Kept only as the owner window for the help page.
			m_parent = parent;
			
			// The mode follows from whether an active panel is present: New when there is none,
			// Edit otherwise.
			if ( m_ActivePanel == null )
			{
				m_Mode = ResultMode.New;
			}
			else
			{
				m_Mode = ResultMode.Edit;
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// The components container owns the tooltip and the three data sources, so disposing
			// it releases them along with the control.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
        private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(EditResults));
			Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand1 = new Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn1 = new Infragistics.Win.UltraWinGrid.UltraGridColumn(COL_PANEL);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn2 = new Infragistics.Win.UltraWinGrid.UltraGridColumn(COL_PANEL_COMMENT);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn3 = new Infragistics.Win.UltraWinGrid.UltraGridColumn(COL_COLL_DATE);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn4 = new Infragistics.Win.UltraWinGrid.UltraGridColumn(COL_COLL_TIME);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn5 = new Infragistics.Win.UltraWinGrid.UltraGridColumn(COL_RSLT_STATUS);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn6 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Band 1");
			Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand2 = new Infragistics.Win.UltraWinGrid.UltraGridBand("Band 1", 0);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn7 = new Infragistics.Win.UltraWinGrid.UltraGridColumn(COL_PANEL);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn8 = new Infragistics.Win.UltraWinGrid.UltraGridColumn(COL_COMP_KEY);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn9 = new Infragistics.Win.UltraWinGrid.UltraGridColumn(COL_COMP);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn10 = new Infragistics.Win.UltraWinGrid.UltraGridColumn(COL_UNIT);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn11 = new Infragistics.Win.UltraWinGrid.UltraGridColumn(COL_RANGE);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn12 = new Infragistics.Win.UltraWinGrid.UltraGridColumn(COL_RSLT);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn13 = new Infragistics.Win.UltraWinGrid.UltraGridColumn(COL_FLAG);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn14 = new Infragistics.Win.UltraWinGrid.UltraGridColumn(COL_RSLT_COMMENT);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn15 = new Infragistics.Win.UltraWinGrid.UltraGridColumn(COL_OBS_DATE);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn16 = new Infragistics.Win.UltraWinGrid.UltraGridColumn(COL_OBS_TIME);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn17 = new Infragistics.Win.UltraWinGrid.UltraGridColumn(COL_CODE_SYS, 0);
			Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance20 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance21 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance22 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance23 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance24 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance25 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance26 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance27 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance28 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance29 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance30 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance31 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance32 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance33 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance34 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance35 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinDataSource.UltraDataBand ultraDataBand1 = new Infragistics.Win.UltraWinDataSource.UltraDataBand("Band 1");
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn1 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_PANEL);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn2 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_COMP_KEY);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn3 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_COMP);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn4 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_UNIT);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn5 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_RANGE);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn6 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_RSLT);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn7 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_FLAG);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn8 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_RSLT_COMMENT);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn9 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_OBS_DATE);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn10 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_OBS_TIME);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn11 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_PANEL);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn12 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_PANEL_COMMENT);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn13 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_COLL_DATE);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn14 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_COLL_TIME);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn15 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_RSLT_STATUS);
			Infragistics.Win.UltraWinDataSource.UltraDataBand ultraDataBand2 = new Infragistics.Win.UltraWinDataSource.UltraDataBand("Band 1");
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn16 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_PANEL);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn17 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_COMP_KEY);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn18 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_COMP);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn19 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_UNIT);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn20 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_RANGE);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn21 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_RSLT);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn22 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_FLAG);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn23 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_RSLT_COMMENT);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn24 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_OBS_DATE);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn25 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_OBS_TIME);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn26 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_PANEL);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn27 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_PANEL_COMMENT);
			Infragistics.Win.UltraWinDataSource.UltraDataBand ultraDataBand3 = new Infragistics.Win.UltraWinDataSource.UltraDataBand("Band 1");
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn28 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_PANEL);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn29 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_COMP_KEY);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn30 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_COMP);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn31 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_UNIT);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn32 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_RANGE);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn33 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_RSLT);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn34 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_FLAG);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn35 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_RSLT_COMMENT);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn36 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_OBS_DATE);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn37 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_OBS_TIME);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn38 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn(COL_PANEL);
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn39 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn("Column 1");
			this.tbPrvLName = new System.Windows.Forms.TextBox();
			this.tbOrderNum = new System.Windows.Forms.TextBox();
			this.lblProvider = new System.Windows.Forms.Label();
			this.lblPersonNum = new System.Windows.Forms.Label();
			this.btnOK = new System.Windows.Forms.Button();
			this.lblDesc = new System.Windows.Forms.Label();
			this.lblOrder = new System.Windows.Forms.Label();
			this.lblPrvMI = new System.Windows.Forms.Label();
			this.lblPrvFName = new System.Windows.Forms.Label();
			this.lblPrvLName = new System.Windows.Forms.Label();
			this.tbPrvMI = new System.Windows.Forms.TextBox();
			this.tbPrvFName = new System.Windows.Forms.TextBox();
			this.tbOrderDesc = new System.Windows.Forms.TextBox();
			this.tbPersonNum = new System.Windows.Forms.TextBox();
			this.lblLine5 = new System.Windows.Forms.Label();
			this.lblLine2 = new System.Windows.Forms.Label();
			this.lblLine1 = new System.Windows.Forms.Label();
			this.lblOrderInfo = new System.Windows.Forms.Label();
			this.lblLine4 = new System.Windows.Forms.Label();
			this.btnNew = new System.Windows.Forms.Button();
			this.btnDelete = new System.Windows.Forms.Button();
			this.btnFirst = new System.Windows.Forms.Button();
			this.btnPrev = new System.Windows.Forms.Button();
			this.btnNext = new System.Windows.Forms.Button();
			this.btnLast = new System.Windows.Forms.Button();
			this.tbPatLName = new System.Windows.Forms.TextBox();
			this.lblPatient = new System.Windows.Forms.Label();
			this.lblPatMI = new System.Windows.Forms.Label();
			this.lblPatFName = new System.Windows.Forms.Label();
			this.lblPatLName = new System.Windows.Forms.Label();
			this.tbPatMI = new System.Windows.Forms.TextBox();
			this.tbPatFName = new System.Windows.Forms.TextBox();
			this.tbLabSystem = new System.Windows.Forms.TextBox();
			this.lblSSN = new System.Windows.Forms.Label();
			this.lblLabSystem = new System.Windows.Forms.Label();
			this.tbSSN = new System.Windows.Forms.TextBox();
			this.lblBirthDate = new System.Windows.Forms.Label();
			this.lblOrderDate = new System.Windows.Forms.Label();
			this.btnClear = new System.Windows.Forms.Button();
			this.lblTestResults = new System.Windows.Forms.Label();
			this.lblLine3 = new System.Windows.Forms.Label();
			this.btnFindOrder = new System.Windows.Forms.Button();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
			this.tbOrderDate = new System.Windows.Forms.TextBox();
			this.tbBirthDate = new System.Windows.Forms.TextBox();
            this.tbPhone = new System.Windows.Forms.TextBox();
            this.lblPhone = new System.Windows.Forms.Label();
            this.lblCollDate = new System.Windows.Forms.Label();
            this.maskCollDate = new GalraNo.Interfaces.Controls.MaskEdit();
            this.dtCollection = new System.Windows.Forms.DateTimePicker();
            this.label1 = new System.Windows.Forms.Label();
            this.ultraGrid1 = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.ultraDataSource3 = new Infragistics.Win.UltraWinDataSource.UltraDataSource(this.components);
            this.ultraDataSource2 = new Infragistics.Win.UltraWinDataSource.UltraDataSource(this.components);
            this.ultraDataSource1 = new Infragistics.Win.UltraWinDataSource.UltraDataSource(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.ultraGrid1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraDataSource3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraDataSource2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraDataSource1)).BeginInit();
            this.SuspendLayout();
			// 
			// tbPrvLName
			// 
			this.tbPrvLName.BackColor = System.Drawing.Color.White;
			this.tbPrvLName.Location = new System.Drawing.Point(8, 168);
			this.tbPrvLName.Name = "tbPrvLName";
			this.tbPrvLName.ReadOnly = true;
			this.tbPrvLName.Size = new System.Drawing.Size(384, 22);
			this.tbPrvLName.TabIndex = 11;
			this.tbPrvLName.TabStop = false;
			this.tbPrvLName.Text = "";
			// 
			// tbOrderNum
			// 
			this.tbOrderNum.BackColor = System.Drawing.Color.White;
			this.tbOrderNum.Location = new System.Drawing.Point(8, 32);
			this.tbOrderNum.Name = "tbOrderNum";
			this.tbOrderNum.ReadOnly = true;
			this.tbOrderNum.Size = new System.Drawing.Size(160, 22);
			this.tbOrderNum.TabIndex = 0;
			this.tbOrderNum.TabStop = false;
			this.tbOrderNum.Text = "";
			// 
			// lblProvider
			// 
			this.lblProvider.BackColor = System.Drawing.SystemColors.Control;
			this.lblProvider.Font = new System.Drawing.Font("Arial", 8.25F);
			this.lblProvider.Location = new System.Drawing.Point(8, 152);
			this.lblProvider.Name = "lblProvider";
			this.lblProvider.Size = new System.Drawing.Size(80, 16);
			this.lblProvider.TabIndex = 98;
			this.lblProvider.Text = "Provider Name";
			// 
			// lblPersonNum
			// 
			this.lblPersonNum.BackColor = System.Drawing.SystemColors.Control;
			this.lblPersonNum.Font = new System.Drawing.Font("Arial", 8.25F);
			this.lblPersonNum.Location = new System.Drawing.Point(8, 72);
			this.lblPersonNum.Name = "lblPersonNum";
			this.lblPersonNum.Size = new System.Drawing.Size(56, 16);
			this.lblPersonNum.TabIndex = 97;
			this.lblPersonNum.Text = "Person #";
			// 
			// btnOK
			// 
			this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.btnOK.BackColor = System.Drawing.Color.White;
			this.btnOK.Cursor = System.Windows.Forms.Cursors.Hand;
			this.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.btnOK.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.btnOK.Image = ((System.Drawing.Image)(resources.GetObject("btnOK.Image")));
			this.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.btnOK.Location = new System.Drawing.Point(705, 277);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(87, 30);
			this.btnOK.TabIndex = 20;
			this.btnOK.Text = "Commit";
			this.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.toolTip1.SetToolTip(this.btnOK, "Save and Commit");
			this.btnOK.UseVisualStyleBackColor = false;
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// lblDesc
			// 
			this.lblDesc.BackColor = System.Drawing.SystemColors.Control;
			this.lblDesc.Font = new System.Drawing.Font("Arial", 8.25F);
			this.lblDesc.Location = new System.Drawing.Point(8, 112);
			this.lblDesc.Name = "lblDesc";
			this.lblDesc.Size = new System.Drawing.Size(100, 16);
			this.lblDesc.TabIndex = 94;
			this.lblDesc.Text = "Order Description";
			// 
			// lblOrder
			// 
			this.lblOrder.BackColor = System.Drawing.SystemColors.Control;
			this.lblOrder.Font = new System.Drawing.Font("Arial", 8.25F);
			this.lblOrder.Location = new System.Drawing.Point(8, 16);
			this.lblOrder.Name = "lblOrder";
			this.lblOrder.Size = new System.Drawing.Size(48, 16);
			this.lblOrder.TabIndex = 92;
			this.lblOrder.Text = "Order #";
			// 
			// lblPrvMI
			// 
			this.lblPrvMI.Font = new System.Drawing.Font("Microsoft Sans Serif", 6F);
			this.lblPrvMI.Location = new System.Drawing.Point(768, 192);
			this.lblPrvMI.Name = "lblPrvMI";
			this.lblPrvMI.Size = new System.Drawing.Size(29, 16);
			this.lblPrvMI.TabIndex = 114;
			this.lblPrvMI.Text = "(MI)";
			// 
			// lblPrvFName
			// 
			this.lblPrvFName.Font = new System.Drawing.Font("Microsoft Sans Serif", 6F);
			this.lblPrvFName.Location = new System.Drawing.Point(392, 192);
			this.lblPrvFName.Name = "lblPrvFName";
			this.lblPrvFName.Size = new System.Drawing.Size(56, 16);
			this.lblPrvFName.TabIndex = 113;
			this.lblPrvFName.Text = "(First)";
			// 
			// lblPrvLName
			// 
			this.lblPrvLName.Font = new System.Drawing.Font("Microsoft Sans Serif", 6F);
			this.lblPrvLName.Location = new System.Drawing.Point(8, 192);
			this.lblPrvLName.Name = "lblPrvLName";
			this.lblPrvLName.Size = new System.Drawing.Size(56, 16);
			this.lblPrvLName.TabIndex = 112;
			this.lblPrvLName.Text = "(Last)";
			// 
			// tbPrvMI
			// 
			this.tbPrvMI.BackColor = System.Drawing.Color.White;
			this.tbPrvMI.Location = new System.Drawing.Point(768, 168);
			this.tbPrvMI.Name = "tbPrvMI";
			this.tbPrvMI.ReadOnly = true;
			this.tbPrvMI.Size = new System.Drawing.Size(24, 22);
			this.tbPrvMI.TabIndex = 13;
			this.tbPrvMI.TabStop = false;
			this.tbPrvMI.Text = "";
			// 
			// tbPrvFName
			// 
			this.tbPrvFName.BackColor = System.Drawing.Color.White;
			this.tbPrvFName.Location = new System.Drawing.Point(392, 168);
			this.tbPrvFName.Name = "tbPrvFName";
			this.tbPrvFName.ReadOnly = true;
			this.tbPrvFName.Size = new System.Drawing.Size(380, 22);
			this.tbPrvFName.TabIndex = 12;
			this.tbPrvFName.TabStop = false;
			this.tbPrvFName.Text = "";
			// 
			// tbOrderDesc
			// 
			this.tbOrderDesc.BackColor = System.Drawing.Color.White;
			this.tbOrderDesc.Location = new System.Drawing.Point(8, 128);
			this.tbOrderDesc.Name = "tbOrderDesc";
			this.tbOrderDesc.ReadOnly = true;
			this.tbOrderDesc.Size = new System.Drawing.Size(784, 22);
			this.tbOrderDesc.TabIndex = 10;
			this.tbOrderDesc.TabStop = false;
			this.tbOrderDesc.Text = "";
			// 
			// tbPersonNum
			// 
			this.tbPersonNum.BackColor = System.Drawing.Color.White;
			this.tbPersonNum.Location = new System.Drawing.Point(8, 88);
			this.tbPersonNum.Name = "tbPersonNum";
			this.tbPersonNum.ReadOnly = true;
			this.tbPersonNum.Size = new System.Drawing.Size(184, 22);
			this.tbPersonNum.TabIndex = 6;
			this.tbPersonNum.TabStop = false;
			this.tbPersonNum.Text = "";
			// 
			// lblLine5
			// 
			this.lblLine5.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.lblLine5.BackColor = System.Drawing.SystemColors.ControlText;
			this.lblLine5.Location = new System.Drawing.Point(8, 500);
			this.lblLine5.Name = "lblLine5";
			this.lblLine5.Size = new System.Drawing.Size(787, 2);
			this.lblLine5.TabIndex = 87;
			// 
			// lblLine2
			// 
			this.lblLine2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.lblLine2.BackColor = System.Drawing.SystemColors.ControlText;
			this.lblLine2.Location = new System.Drawing.Point(160, 8);
			this.lblLine2.Name = "lblLine2";
			this.lblLine2.Size = new System.Drawing.Size(634, 2);
			this.lblLine2.TabIndex = 119;
			// 
			// lblLine1
			// 
			this.lblLine1.BackColor = System.Drawing.SystemColors.ControlText;
			this.lblLine1.Location = new System.Drawing.Point(8, 8);
			this.lblLine1.Name = "lblLine1";
			this.lblLine1.Size = new System.Drawing.Size(40, 2);
			this.lblLine1.TabIndex = 120;
			// 
			// lblOrderInfo
			// 
			this.lblOrderInfo.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.lblOrderInfo.Location = new System.Drawing.Point(57, 0);
			this.lblOrderInfo.Name = "lblOrderInfo";
			this.lblOrderInfo.Size = new System.Drawing.Size(146, 18);
			this.lblOrderInfo.TabIndex = 121;
			this.lblOrderInfo.Text = "Order Information";
			this.lblOrderInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblLine4
			// 
			this.lblLine4.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.lblLine4.BackColor = System.Drawing.SystemColors.ControlText;
			this.lblLine4.Location = new System.Drawing.Point(136, 264);
			this.lblLine4.Name = "lblLine4";
			this.lblLine4.Size = new System.Drawing.Size(658, 2);
			this.lblLine4.TabIndex = 122;
			// 
			// btnNew
			// 
			this.btnNew.BackColor = System.Drawing.Color.White;
			this.btnNew.Cursor = System.Windows.Forms.Cursors.Hand;
			this.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.btnNew.Image = ((System.Drawing.Image)(resources.GetObject("btnNew.Image")));
			this.btnNew.Location = new System.Drawing.Point(8, 277);
			this.btnNew.Name = "btnNew";
			this.btnNew.Size = new System.Drawing.Size(30, 30);
			this.btnNew.TabIndex = 17;
			this.toolTip1.SetToolTip(this.btnNew, "Add Test Result");
			this.btnNew.UseVisualStyleBackColor = false;
			this.btnNew.Click += new System.EventHandler(this.btnNew_Click);
			// 
			// btnDelete
			// 
			this.btnDelete.BackColor = System.Drawing.Color.White;
			this.btnDelete.Cursor = System.Windows.Forms.Cursors.Hand;
			this.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.btnDelete.Image = ((System.Drawing.Image)(resources.GetObject("btnDelete.Image")));
			this.btnDelete.Location = new System.Drawing.Point(80, 277);
			this.btnDelete.Name = "btnDelete";
			this.btnDelete.Size = new System.Drawing.Size(30, 30);
			this.btnDelete.TabIndex = 19;
			this.toolTip1.SetToolTip(this.btnDelete, "Delete Test Result");
			this.btnDelete.UseVisualStyleBackColor = false;
			this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
			// 
			// btnFirst
			// 
			this.btnFirst.Anchor = System.Windows.Forms.AnchorStyles.Top;
			this.btnFirst.BackColor = System.Drawing.Color.White;
			this.btnFirst.Cursor = System.Windows.Forms.Cursors.Hand;
			this.btnFirst.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.btnFirst.Image = ((System.Drawing.Image)(resources.GetObject("btnFirst.Image")));
			this.btnFirst.Location = new System.Drawing.Point(324, 277);
			this.btnFirst.Name = "btnFirst";
			this.btnFirst.Size = new System.Drawing.Size(30, 30);
			this.btnFirst.TabIndex = 20;
			this.toolTip1.SetToolTip(this.btnFirst, "Go To  First Test Result");
			this.btnFirst.UseVisualStyleBackColor = false;
			this.btnFirst.Click += new System.EventHandler(this.btnFirst_Click);
			// 
			// btnPrev
			// 
			this.btnPrev.Anchor = System.Windows.Forms.AnchorStyles.Top;
			this.btnPrev.BackColor = System.Drawing.Color.White;
			this.btnPrev.Cursor = System.Windows.Forms.Cursors.Hand;
			this.btnPrev.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.btnPrev.Image = ((System.Drawing.Image)(resources.GetObject("btnPrev.Image")));
			this.btnPrev.Location = new System.Drawing.Point(360, 277);
			this.btnPrev.Name = "btnPrev";
			this.btnPrev.Size = new System.Drawing.Size(30, 30);
			this.btnPrev.TabIndex = 21;
			this.toolTip1.SetToolTip(this.btnPrev, "Go To  Previous Test Result");
			this.btnPrev.UseVisualStyleBackColor = false;
			this.btnPrev.Click += new System.EventHandler(this.btnPrev_Click);
			// 
			// btnNext
			// 
			this.btnNext.Anchor = System.Windows.Forms.AnchorStyles.Top;
			this.btnNext.BackColor = System.Drawing.Color.White;
			this.btnNext.Cursor = System.Windows.Forms.Cursors.Hand;
			this.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.btnNext.Image = ((System.Drawing.Image)(resources.GetObject("btnNext.Image")));
			this.btnNext.Location = new System.Drawing.Point(396, 277);
			this.btnNext.Name = "btnNext";
			this.btnNext.Size = new System.Drawing.Size(30, 30);
			this.btnNext.TabIndex = 22;
			this.toolTip1.SetToolTip(this.btnNext, "Go To  Next Test Result");
			this.btnNext.UseVisualStyleBackColor = false;
			this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
			// 
			// btnLast
			// 
			this.btnLast.Anchor = System.Windows.Forms.AnchorStyles.Top;
			this.btnLast.BackColor = System.Drawing.Color.White;
			this.btnLast.Cursor = System.Windows.Forms.Cursors.Hand;
			this.btnLast.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.btnLast.Image = ((System.Drawing.Image)(resources.GetObject("btnLast.Image")));
			this.btnLast.Location = new System.Drawing.Point(432, 277);
			this.btnLast.Name = "btnLast";
			this.btnLast.Size = new System.Drawing.Size(30, 30);
			this.btnLast.TabIndex = 23;
			this.toolTip1.SetToolTip(this.btnLast, "Go To Last Test Result");
			this.btnLast.UseVisualStyleBackColor = false;
			this.btnLast.Click += new System.EventHandler(this.btnLast_Click);
			// 
			// tbPatLName
			// 
			this.tbPatLName.BackColor = System.Drawing.Color.White;
			this.tbPatLName.Location = new System.Drawing.Point(8, 224);
			this.tbPatLName.Name = "tbPatLName";
			this.tbPatLName.ReadOnly = true;
			this.tbPatLName.Size = new System.Drawing.Size(384, 22);
			this.tbPatLName.TabIndex = 14;
			this.tbPatLName.TabStop = false;
			this.tbPatLName.Text = "";
			// 
			// lblPatient
			// 
			this.lblPatient.BackColor = System.Drawing.SystemColors.Control;
			this.lblPatient.Font = new System.Drawing.Font("Arial", 8.25F);
			this.lblPatient.Location = new System.Drawing.Point(8, 208);
			this.lblPatient.Name = "lblPatient";
			this.lblPatient.Size = new System.Drawing.Size(80, 16);
			this.lblPatient.TabIndex = 157;
			this.lblPatient.Text = "Patient Name";
			// 
			// lblPatMI
			// 
			this.lblPatMI.Font = new System.Drawing.Font("Microsoft Sans Serif", 6F);
			this.lblPatMI.Location = new System.Drawing.Point(768, 248);
			this.lblPatMI.Name = "lblPatMI";
			this.lblPatMI.Size = new System.Drawing.Size(27, 16);
			this.lblPatMI.TabIndex = 163;
			this.lblPatMI.Text = "(MI)";
			// 
			// lblPatFName
			// 
			this.lblPatFName.Font = new System.Drawing.Font("Microsoft Sans Serif", 6F);
			this.lblPatFName.Location = new System.Drawing.Point(392, 248);
			this.lblPatFName.Name = "lblPatFName";
			this.lblPatFName.Size = new System.Drawing.Size(56, 16);
			this.lblPatFName.TabIndex = 162;
			this.lblPatFName.Text = "(First)";
			// 
			// lblPatLName
			// 
			this.lblPatLName.Font = new System.Drawing.Font("Microsoft Sans Serif", 6F);
			this.lblPatLName.Location = new System.Drawing.Point(8, 248);
			this.lblPatLName.Name = "lblPatLName";
			this.lblPatLName.Size = new System.Drawing.Size(56, 16);
			this.lblPatLName.TabIndex = 161;
			this.lblPatLName.Text = "(Last)";
			// 
			// tbPatMI
			// 
			this.tbPatMI.BackColor = System.Drawing.Color.White;
			this.tbPatMI.Location = new System.Drawing.Point(768, 224);
			this.tbPatMI.Name = "tbPatMI";
			this.tbPatMI.ReadOnly = true;
			this.tbPatMI.Size = new System.Drawing.Size(24, 22);
			this.tbPatMI.TabIndex = 16;
			this.tbPatMI.TabStop = false;
			this.tbPatMI.Text = "";
			// 
			// tbPatFName
			// 
			this.tbPatFName.BackColor = System.Drawing.Color.White;
			this.tbPatFName.Location = new System.Drawing.Point(392, 224);
			this.tbPatFName.Name = "tbPatFName";
			this.tbPatFName.ReadOnly = true;
			this.tbPatFName.Size = new System.Drawing.Size(376, 22);
			this.tbPatFName.TabIndex = 15;
			this.tbPatFName.TabStop = false;
			this.tbPatFName.Text = "";
			// 
			// tbLabSystem
			// 
			this.tbLabSystem.BackColor = System.Drawing.Color.White;
			this.tbLabSystem.Location = new System.Drawing.Point(200, 32);
			this.tbLabSystem.Name = "tbLabSystem";
			this.tbLabSystem.ReadOnly = true;
			this.tbLabSystem.Size = new System.Drawing.Size(192, 22);
			this.tbLabSystem.TabIndex = 2;
			this.tbLabSystem.TabStop = false;
			this.tbLabSystem.Text = "";
			// 
			// lblSSN
			// 
			this.lblSSN.BackColor = System.Drawing.SystemColors.Control;
			this.lblSSN.Font = new System.Drawing.Font("Arial", 8.25F);
			this.lblSSN.Location = new System.Drawing.Point(200, 72);
			this.lblSSN.Name = "lblSSN";
			this.lblSSN.Size = new System.Drawing.Size(32, 16);
			this.lblSSN.TabIndex = 165;
			this.lblSSN.Text = "SSN";
			// 
			// lblLabSystem
			// 
			this.lblLabSystem.BackColor = System.Drawing.SystemColors.Control;
			this.lblLabSystem.Font = new System.Drawing.Font("Arial", 8.25F);
			this.lblLabSystem.Location = new System.Drawing.Point(200, 16);
			this.lblLabSystem.Name = "lblLabSystem";
			this.lblLabSystem.Size = new System.Drawing.Size(64, 16);
			this.lblLabSystem.TabIndex = 164;
			this.lblLabSystem.Text = "Lab System";
			// 
			// tbSSN
			// 
			this.tbSSN.BackColor = System.Drawing.Color.White;
			this.tbSSN.Location = new System.Drawing.Point(200, 88);
			this.tbSSN.Name = "tbSSN";
			this.tbSSN.ReadOnly = true;
			this.tbSSN.Size = new System.Drawing.Size(192, 22);
			this.tbSSN.TabIndex = 7;
			this.tbSSN.TabStop = false;
			this.tbSSN.Text = "";
			// 
			// lblBirthDate
			// 
			this.lblBirthDate.BackColor = System.Drawing.SystemColors.Control;
			this.lblBirthDate.Font = new System.Drawing.Font("Arial", 8.25F);
			this.lblBirthDate.Location = new System.Drawing.Point(400, 72);
			this.lblBirthDate.Name = "lblBirthDate";
			this.lblBirthDate.Size = new System.Drawing.Size(56, 16);
			this.lblBirthDate.TabIndex = 169;
			this.lblBirthDate.Text = "Birth Date";
			// 
			// lblOrderDate
			// 
			this.lblOrderDate.BackColor = System.Drawing.SystemColors.Control;
			this.lblOrderDate.Font = new System.Drawing.Font("Arial", 8.25F);
			this.lblOrderDate.Location = new System.Drawing.Point(400, 16);
			this.lblOrderDate.Name = "lblOrderDate";
			this.lblOrderDate.Size = new System.Drawing.Size(64, 16);
			this.lblOrderDate.TabIndex = 168;
			this.lblOrderDate.Text = "Order Date";
			// 
			// btnClear
			// 
			this.btnClear.BackColor = System.Drawing.Color.White;
			this.btnClear.Cursor = System.Windows.Forms.Cursors.Hand;
			this.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.btnClear.Image = ((System.Drawing.Image)(resources.GetObject("btnClear.Image")));
			this.btnClear.Location = new System.Drawing.Point(44, 277);
			this.btnClear.Name = "btnClear";
			this.btnClear.Size = new System.Drawing.Size(30, 30);
			this.btnClear.TabIndex = 18;
			this.btnClear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.toolTip1.SetToolTip(this.btnClear, "Clear Result Data");
			this.btnClear.UseVisualStyleBackColor = false;
			this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
			// 
			// lblTestResults
			// 
			this.lblTestResults.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
			this.lblTestResults.Location = new System.Drawing.Point(56, 256);
			this.lblTestResults.Name = "lblTestResults";
			this.lblTestResults.Size = new System.Drawing.Size(80, 18);
			this.lblTestResults.TabIndex = 176;
			this.lblTestResults.Text = "Test Results";
			this.lblTestResults.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblLine3
			// 
			this.lblLine3.BackColor = System.Drawing.SystemColors.ControlText;
			this.lblLine3.Location = new System.Drawing.Point(8, 264);
			this.lblLine3.Name = "lblLine3";
			this.lblLine3.Size = new System.Drawing.Size(40, 2);
			this.lblLine3.TabIndex = 175;
			// 
			// btnFindOrder
			// 
			this.btnFindOrder.BackColor = System.Drawing.Color.White;
			this.btnFindOrder.Cursor = System.Windows.Forms.Cursors.Hand;
			this.btnFindOrder.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.btnFindOrder.Image = ((System.Drawing.Image)(resources.GetObject("btnFindOrder.Image")));
			this.btnFindOrder.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.btnFindOrder.Location = new System.Drawing.Point(168, 32);
			this.btnFindOrder.Name = "btnFindOrder";
			this.btnFindOrder.Size = new System.Drawing.Size(24, 23);
			this.btnFindOrder.TabIndex = 1;
			this.toolTip1.SetToolTip(this.btnFindOrder, "Find Order");
			this.btnFindOrder.UseVisualStyleBackColor = false;
			this.btnFindOrder.Click += new System.EventHandler(this.btnFindOrder_Click);
			// 
			// tbOrderDate
			// 
			this.tbOrderDate.BackColor = System.Drawing.Color.White;
			this.tbOrderDate.Location = new System.Drawing.Point(400, 32);
			this.tbOrderDate.Name = "tbOrderDate";
			this.tbOrderDate.ReadOnly = true;
			this.tbOrderDate.Size = new System.Drawing.Size(192, 22);
			this.tbOrderDate.TabIndex = 3;
			this.tbOrderDate.TabStop = false;
			this.tbOrderDate.Text = "";
			this.toolTip1.SetToolTip(this.tbOrderDate, "Type or pick collection date");
			// 
			// tbBirthDate
			// 
			this.tbBirthDate.BackColor = System.Drawing.Color.White;
			this.tbBirthDate.Location = new System.Drawing.Point(400, 88);
			this.tbBirthDate.Name = "tbBirthDate";
			this.tbBirthDate.ReadOnly = true;
			this.tbBirthDate.Size = new System.Drawing.Size(192, 22);
			this.tbBirthDate.TabIndex = 8;
			this.tbBirthDate.TabStop = false;
			this.tbBirthDate.Text = "";
			// 
            // tbPhone
            // 
            this.tbPhone.BackColor = System.Drawing.Color.White;
            this.tbPhone.Location = new System.Drawing.Point(600, 88);
            this.tbPhone.Name = "tbPhone";
            this.tbPhone.ReadOnly = true;
            this.tbPhone.Size = new System.Drawing.Size(192, 22);
            this.tbPhone.TabIndex = 9;
            this.tbPhone.TabStop = false;
            this.tbPhone.Text = "   -  -    ";
            // 
            // lblPhone
            // 
            this.lblPhone.BackColor = System.Drawing.SystemColors.Control;
            this.lblPhone.Font = new System.Drawing.Font("Arial", 8.25F);
            this.lblPhone.Location = new System.Drawing.Point(600, 72);
            this.lblPhone.Name = "lblPhone";
            this.lblPhone.Size = new System.Drawing.Size(59, 16);
            this.lblPhone.TabIndex = 182;
            this.lblPhone.Text = "Phone #";
            // 
            // lblCollDate
            // 
            this.lblCollDate.BackColor = System.Drawing.SystemColors.Control;
            this.lblCollDate.Font = new System.Drawing.Font("Arial", 8.25F);
            this.lblCollDate.Location = new System.Drawing.Point(600, 16);
            this.lblCollDate.Name = "lblCollDate";
            this.lblCollDate.Size = new System.Drawing.Size(112, 16);
            this.lblCollDate.TabIndex = 181;
            this.lblCollDate.Text = "Collection Date/Time";
            // 
            // maskCollDate
            // 
            this.maskCollDate.BackColor = System.Drawing.Color.White;
            this.maskCollDate.CustomMask = "##/##/#### ##:##:## &M";
            this.maskCollDate.Location = new System.Drawing.Point(600, 32);
            this.maskCollDate.MaxLength = 22;
            this.maskCollDate.Name = "maskCollDate";
            this.maskCollDate.Replacement = '\0';
            this.maskCollDate.Size = new System.Drawing.Size(168, 22);
            this.maskCollDate.StandardMask = GalraNo.Interfaces.Controls.MaskFormat.NotDefined;
            this.maskCollDate.TabIndex = 4;
            this.maskCollDate.Text = "__/__/____ __:__:__ _M";
            // 
            // dtCollection
            // 
            this.dtCollection.CalendarMonthBackground = System.Drawing.SystemColors.Control;
            this.dtCollection.CalendarTitleBackColor = System.Drawing.Color.White;
            this.dtCollection.CalendarTitleForeColor = System.Drawing.SystemColors.ControlText;
            this.dtCollection.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtCollection.Location = new System.Drawing.Point(768, 32);
            this.dtCollection.Name = "dtCollection";
            this.dtCollection.Size = new System.Drawing.Size(24, 22);
            this.dtCollection.TabIndex = 5;
            this.dtCollection.ValueChanged += new System.EventHandler(this.CollectionDateChanged);
            this.dtCollection.CloseUp += new System.EventHandler(this.dtCollection_CloseUp);
            // 
            // label1
            // 
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 6F);
            this.label1.Location = new System.Drawing.Point(600, 56);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(136, 16);
            this.label1.TabIndex = 184;
            this.label1.Text = "(MM/DD/YYYY HH:MM:SS AM/PM)";
			// 
			// ultraGrid1
			// 
			this.ultraGrid1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.ultraGrid1.DataSource = this.ultraDataSource3;
			appearance11.BackColor = System.Drawing.Color.White;
			this.ultraGrid1.DisplayLayout.AddNewBox.Appearance = appearance11;
			appearance12.BackColor = System.Drawing.Color.White;
			appearance12.BorderAlpha = Infragistics.Win.Alpha.UseAlphaLevel;
			appearance12.BorderColor = System.Drawing.Color.Black;
			appearance12.BorderColor3DBase = System.Drawing.Color.Black;
			appearance12.Cursor = System.Windows.Forms.Cursors.Default;
			this.ultraGrid1.DisplayLayout.AddNewBox.ButtonAppearance = appearance12;
			appearance13.BackColor = System.Drawing.Color.White;
			appearance13.TextHAlignAsString = "Left";
			this.ultraGrid1.DisplayLayout.Appearance = appearance13;
			ultraGridColumn1.Header.VisiblePosition = 0;
			ultraGridColumn2.Header.VisiblePosition = 1;
			ultraGridColumn3.Header.VisiblePosition = 3;
			ultraGridColumn4.Header.VisiblePosition = 4;
			ultraGridColumn5.Header.VisiblePosition = 5;
			ultraGridColumn6.Header.VisiblePosition = 2;
			ultraGridBand1.Columns.AddRange(new object[] {
															 ultraGridColumn1,
															 ultraGridColumn2,
															 ultraGridColumn3,
															 ultraGridColumn4,
															 ultraGridColumn5,
															 ultraGridColumn6});
			ultraGridColumn7.Header.VisiblePosition = 0;
			ultraGridColumn7.RowLayoutColumnInfo.OriginX = 0;
			ultraGridColumn7.RowLayoutColumnInfo.OriginY = 0;
			ultraGridColumn7.RowLayoutColumnInfo.SpanX = 2;
			ultraGridColumn7.RowLayoutColumnInfo.SpanY = 2;
			ultraGridColumn8.Header.VisiblePosition = 1;
			ultraGridColumn8.RowLayoutColumnInfo.OriginX = 2;
			ultraGridColumn8.RowLayoutColumnInfo.OriginY = 0;
			ultraGridColumn8.RowLayoutColumnInfo.SpanX = 2;
			ultraGridColumn8.RowLayoutColumnInfo.SpanY = 2;
			ultraGridColumn9.Header.VisiblePosition = 2;
			ultraGridColumn9.RowLayoutColumnInfo.OriginX = 4;
			ultraGridColumn9.RowLayoutColumnInfo.OriginY = 0;
			ultraGridColumn9.RowLayoutColumnInfo.SpanX = 2;
			ultraGridColumn9.RowLayoutColumnInfo.SpanY = 2;
			ultraGridColumn10.Header.VisiblePosition = 3;
			ultraGridColumn10.RowLayoutColumnInfo.OriginX = 8;
			ultraGridColumn10.RowLayoutColumnInfo.OriginY = 0;
			ultraGridColumn10.RowLayoutColumnInfo.SpanX = 2;
			ultraGridColumn10.RowLayoutColumnInfo.SpanY = 2;
			ultraGridColumn11.Header.VisiblePosition = 4;
			ultraGridColumn11.RowLayoutColumnInfo.OriginX = 10;
			ultraGridColumn11.RowLayoutColumnInfo.OriginY = 0;
			ultraGridColumn11.RowLayoutColumnInfo.SpanX = 2;
			ultraGridColumn11.RowLayoutColumnInfo.SpanY = 2;
			ultraGridColumn12.Header.VisiblePosition = 5;
			ultraGridColumn12.RowLayoutColumnInfo.OriginX = 12;
			ultraGridColumn12.RowLayoutColumnInfo.OriginY = 0;
			ultraGridColumn12.RowLayoutColumnInfo.SpanX = 2;
			ultraGridColumn12.RowLayoutColumnInfo.SpanY = 2;
			ultraGridColumn13.Header.VisiblePosition = 6;
			ultraGridColumn13.RowLayoutColumnInfo.OriginX = 14;
			ultraGridColumn13.RowLayoutColumnInfo.OriginY = 0;
			ultraGridColumn13.RowLayoutColumnInfo.SpanX = 2;
			ultraGridColumn13.RowLayoutColumnInfo.SpanY = 2;
			ultraGridColumn14.Header.VisiblePosition = 7;
			ultraGridColumn14.RowLayoutColumnInfo.OriginX = 16;
			ultraGridColumn14.RowLayoutColumnInfo.OriginY = 0;
			ultraGridColumn14.RowLayoutColumnInfo.SpanX = 2;
			ultraGridColumn14.RowLayoutColumnInfo.SpanY = 2;
			ultraGridColumn15.Header.VisiblePosition = 8;
			ultraGridColumn15.RowLayoutColumnInfo.OriginX = 18;
			ultraGridColumn15.RowLayoutColumnInfo.OriginY = 0;
			ultraGridColumn15.RowLayoutColumnInfo.SpanX = 2;
			ultraGridColumn15.RowLayoutColumnInfo.SpanY = 2;
			ultraGridColumn16.Header.VisiblePosition = 9;
			ultraGridColumn16.RowLayoutColumnInfo.OriginX = 20;
			ultraGridColumn16.RowLayoutColumnInfo.OriginY = 0;
			ultraGridColumn16.RowLayoutColumnInfo.SpanX = 2;
			ultraGridColumn16.RowLayoutColumnInfo.SpanY = 2;
			ultraGridColumn17.Header.VisiblePosition = 10;
			ultraGridColumn17.RowLayoutColumnInfo.OriginX = 6;
			ultraGridColumn17.RowLayoutColumnInfo.OriginY = 0;
			ultraGridColumn17.RowLayoutColumnInfo.SpanX = 2;
			ultraGridColumn17.RowLayoutColumnInfo.SpanY = 2;
			ultraGridBand2.Columns.AddRange(new object[] {
															 ultraGridColumn7,
															 ultraGridColumn8,
															 ultraGridColumn9,
															 ultraGridColumn10,
															 ultraGridColumn11,
															 ultraGridColumn12,
															 ultraGridColumn13,
															 ultraGridColumn14,
															 ultraGridColumn15,
															 ultraGridColumn16,
															 ultraGridColumn17});
			ultraGridBand2.UseRowLayout = true;
			this.ultraGrid1.DisplayLayout.BandsSerializer.Add(ultraGridBand1);
			this.ultraGrid1.DisplayLayout.BandsSerializer.Add(ultraGridBand2);
			this.ultraGrid1.DisplayLayout.BorderStyleCaption = Infragistics.Win.UIElementBorderStyle.Etched;
			appearance14.BackColor = System.Drawing.SystemColors.Control;
			appearance14.TextHAlignAsString = "Left";
			appearance14.TextTrimming = Infragistics.Win.TextTrimming.None;
			appearance14.TextVAlignAsString = "Middle";
			appearance14.ThemedElementAlpha = Infragistics.Win.Alpha.UseAlphaLevel;
			this.ultraGrid1.DisplayLayout.CaptionAppearance = appearance14;
			appearance15.BackColor = System.Drawing.Color.White;
			appearance15.BorderColor = System.Drawing.Color.Black;
			this.ultraGrid1.DisplayLayout.GroupByBox.Appearance = appearance15;
			appearance16.BackColor = System.Drawing.Color.White;
			this.ultraGrid1.DisplayLayout.GroupByBox.BandLabelAppearance = appearance16;
			this.ultraGrid1.DisplayLayout.GroupByBox.ButtonBorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
			this.ultraGrid1.DisplayLayout.GroupByBox.ButtonConnectorColor = System.Drawing.Color.White;
			this.ultraGrid1.DisplayLayout.GroupByBox.Hidden = true;
			appearance17.BackColor = System.Drawing.Color.White;
			this.ultraGrid1.DisplayLayout.GroupByBox.PromptAppearance = appearance17;
			this.ultraGrid1.DisplayLayout.InterBandSpacing = 1;
			this.ultraGrid1.DisplayLayout.MaxColScrollRegions = 1;
			this.ultraGrid1.DisplayLayout.MaxRowScrollRegions = 1;
			appearance18.BackColor = System.Drawing.Color.White;
			this.ultraGrid1.DisplayLayout.Override.ActiveCellAppearance = appearance18;
			appearance19.BackColor = System.Drawing.Color.LemonChiffon;
			this.ultraGrid1.DisplayLayout.Override.ActiveRowAppearance = appearance19;
			appearance20.BackColor = System.Drawing.Color.White;
			this.ultraGrid1.DisplayLayout.Override.AddRowAppearance = appearance20;
			appearance21.BackColor = System.Drawing.Color.White;
			this.ultraGrid1.DisplayLayout.Override.AddRowCellAppearance = appearance21;
			this.ultraGrid1.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No;
			this.ultraGrid1.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed;
			this.ultraGrid1.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed;
			this.ultraGrid1.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True;
			this.ultraGrid1.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True;
			appearance22.BackColor = System.Drawing.Color.White;
			this.ultraGrid1.DisplayLayout.Override.CellAppearance = appearance22;
			appearance23.BackColor = System.Drawing.Color.White;
			this.ultraGrid1.DisplayLayout.Override.CellButtonAppearance = appearance23;
			appearance24.BackColor = System.Drawing.Color.MistyRose;
			this.ultraGrid1.DisplayLayout.Override.DataErrorRowAppearance = appearance24;
			appearance25.BackColor = System.Drawing.Color.White;
			this.ultraGrid1.DisplayLayout.Override.DataErrorRowSelectorAppearance = appearance25;
			appearance26.BackColor = System.Drawing.Color.Ivory;
			this.ultraGrid1.DisplayLayout.Override.EditCellAppearance = appearance26;
			appearance27.BackColor = System.Drawing.Color.White;
			appearance27.BorderColor = System.Drawing.Color.Black;
			this.ultraGrid1.DisplayLayout.Override.FixedHeaderAppearance = appearance27;
			appearance28.BackColor = System.Drawing.Color.White;
			this.ultraGrid1.DisplayLayout.Override.GroupByColumnAppearance = appearance28;
			appearance29.BackColor = System.Drawing.Color.White;
			this.ultraGrid1.DisplayLayout.Override.GroupByColumnHeaderAppearance = appearance29;
			appearance30.BackColor = System.Drawing.Color.White;
			appearance30.ForeColor = System.Drawing.SystemColors.ControlText;
			this.ultraGrid1.DisplayLayout.Override.GroupByRowAppearance = appearance30;
			appearance31.BackColor = System.Drawing.Color.White;
			appearance31.BorderColor = System.Drawing.Color.Black;
			this.ultraGrid1.DisplayLayout.Override.HeaderAppearance = appearance31;
			appearance32.BackColor = System.Drawing.Color.White;
			this.ultraGrid1.DisplayLayout.Override.RowAppearance = appearance32;
			appearance33.BackColor = System.Drawing.SystemColors.Control;
			this.ultraGrid1.DisplayLayout.Override.RowSelectorAppearance = appearance33;
			this.ultraGrid1.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed;
			this.ultraGrid1.DisplayLayout.Override.RowSizingArea = Infragistics.Win.UltraWinGrid.RowSizingArea.EntireRow;
			appearance34.BackColor = System.Drawing.Color.White;
			this.ultraGrid1.DisplayLayout.Override.SelectedCellAppearance = appearance34;
			appearance35.BackColor = System.Drawing.Color.White;
			appearance35.ForeColor = System.Drawing.SystemColors.ControlText;
			this.ultraGrid1.DisplayLayout.Override.SelectedRowAppearance = appearance35;
			this.ultraGrid1.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Single;
			this.ultraGrid1.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single;
			this.ultraGrid1.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.None;
			this.ultraGrid1.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy;
			this.ultraGrid1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.ultraGrid1.Location = new System.Drawing.Point(8, 317);
			this.ultraGrid1.Name = "ultraGrid1";
			this.ultraGrid1.Size = new System.Drawing.Size(786, 168);
			this.ultraGrid1.TabIndex = 24;
			this.ultraGrid1.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
			this.ultraGrid1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			this.ultraGrid1.BeforeRowsDeleted += new Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventHandler(this.ultraGrid1_BeforeRowsDeleted);
			this.ultraGrid1.AfterCellUpdate += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.ultraGrid1_AfterCellUpdate);
			this.ultraGrid1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ultraGrid1_KeyDown);
			this.ultraGrid1.AfterCellActivate += new System.EventHandler(this.ultraGrid1_AfterCellActivate);
			// 
			// ultraDataSource3
			// 
			ultraDataColumn9.DataType = typeof(System.DateTime);
			ultraDataColumn10.DataType = typeof(System.DateTime);
			ultraDataBand1.Columns.AddRange(new object[] {
															 ultraDataColumn1,
															 ultraDataColumn2,
															 ultraDataColumn3,
															 ultraDataColumn4,
															 ultraDataColumn5,
															 ultraDataColumn6,
															 ultraDataColumn7,
															 ultraDataColumn8,
															 ultraDataColumn9,
															 ultraDataColumn10});
			this.ultraDataSource3.Band.ChildBands.AddRange(new object[] {
																			ultraDataBand1});
			ultraDataColumn13.DataType = typeof(System.DateTime);
			ultraDataColumn14.DataType = typeof(System.DateTime);
			this.ultraDataSource3.Band.Columns.AddRange(new object[] {
																		  ultraDataColumn11,
																		  ultraDataColumn12,
																		  ultraDataColumn13,
																		  ultraDataColumn14,
																		  ultraDataColumn15});
			// 
			// ultraDataSource2
			// 
			ultraDataColumn24.DataType = typeof(System.DateTime);
			ultraDataColumn25.DataType = typeof(System.DateTime);
			ultraDataBand2.Columns.AddRange(new object[] {
															 ultraDataColumn16,
															 ultraDataColumn17,
															 ultraDataColumn18,
															 ultraDataColumn19,
															 ultraDataColumn20,
															 ultraDataColumn21,
															 ultraDataColumn22,
															 ultraDataColumn23,
															 ultraDataColumn24,
															 ultraDataColumn25});
			this.ultraDataSource2.Band.ChildBands.AddRange(new object[] {
																			ultraDataBand2});
			this.ultraDataSource2.Band.Columns.AddRange(new object[] {
																		  ultraDataColumn26,
																		  ultraDataColumn27});
			// 
			// ultraDataSource1
			// 
			ultraDataColumn36.DataType = typeof(System.DateTime);
			ultraDataColumn37.DataType = typeof(System.DateTime);
			ultraDataBand3.Columns.AddRange(new object[] {
															 ultraDataColumn28,
															 ultraDataColumn29,
															 ultraDataColumn30,
															 ultraDataColumn31,
															 ultraDataColumn32,
															 ultraDataColumn33,
															 ultraDataColumn34,
															 ultraDataColumn35,
															 ultraDataColumn36,
															 ultraDataColumn37});
			this.ultraDataSource1.Band.ChildBands.AddRange(new object[] {
																			ultraDataBand3});
			this.ultraDataSource1.Band.Columns.AddRange(new object[] {
																		  ultraDataColumn38,
																		  ultraDataColumn39});
			// 
            // EditResults
            // 
            this.BackColor = System.Drawing.SystemColors.Control;
            this.Controls.Add(this.ultraGrid1);
            this.Controls.Add(this.tbPrvMI);
            this.Controls.Add(this.tbPhone);
            this.Controls.Add(this.tbOrderDate);
            this.Controls.Add(this.tbBirthDate);
            this.Controls.Add(this.tbLabSystem);
            this.Controls.Add(this.tbSSN);
            this.Controls.Add(this.tbPatLName);
            this.Controls.Add(this.tbPatMI);
            this.Controls.Add(this.tbPatFName);
            this.Controls.Add(this.tbPrvLName);
            this.Controls.Add(this.tbOrderNum);
            this.Controls.Add(this.tbPrvFName);
            this.Controls.Add(this.tbOrderDesc);
            this.Controls.Add(this.tbPersonNum);
            this.Controls.Add(this.maskCollDate);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.dtCollection);
            this.Controls.Add(this.lblPhone);
            this.Controls.Add(this.lblCollDate);
            this.Controls.Add(this.btnFindOrder);
            this.Controls.Add(this.lblTestResults);
            this.Controls.Add(this.lblLine3);
            this.Controls.Add(this.btnClear);
            this.Controls.Add(this.lblBirthDate);
            this.Controls.Add(this.lblOrderDate);
            this.Controls.Add(this.lblSSN);
            this.Controls.Add(this.lblLabSystem);
            this.Controls.Add(this.lblPatient);
            this.Controls.Add(this.lblPatMI);
            this.Controls.Add(this.lblPatFName);
            this.Controls.Add(this.lblPatLName);
            this.Controls.Add(this.btnFirst);
            this.Controls.Add(this.btnPrev);
            this.Controls.Add(this.btnNext);
            this.Controls.Add(this.btnLast);
            this.Controls.Add(this.btnDelete);
            this.Controls.Add(this.btnNew);
            this.Controls.Add(this.lblLine4);
            this.Controls.Add(this.lblOrderInfo);
            this.Controls.Add(this.lblLine1);
            this.Controls.Add(this.lblLine2);
            this.Controls.Add(this.lblProvider);
            this.Controls.Add(this.lblPersonNum);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.lblDesc);
            this.Controls.Add(this.lblOrder);
            this.Controls.Add(this.lblPrvMI);
            this.Controls.Add(this.lblPrvFName);
            this.Controls.Add(this.lblPrvLName);
            this.Controls.Add(this.lblLine5);
            this.MinimumSize = new System.Drawing.Size(800, 510);
            this.Name = "EditResults";
            this.Size = new System.Drawing.Size(800, 510);
            this.Load += new System.EventHandler(this.EditResults_Load);
            this.HelpRequested += new System.Windows.Forms.HelpEventHandler(this.Help_Clicked);
            ((System.ComponentModel.ISupportInitialize)(this.ultraGrid1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraDataSource3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraDataSource2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraDataSource1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
		#endregion

		#region Private methods
		/// <summary>
		/// Validate Panel (checks date & time)
		/// </summary>
		/// <returns>Whether Panel is valid</returns>
		private bool ValidatePanels()
		{
            // When the SHOW_REQUIRED_FIELDS preference is "1", a panel with no collection date
            // stops the commit with a message; with any other value such panels are saved with
            // empty collection fields instead.
            bool bMsgShown = (UserPreferences.Preference(UserPreferences.Keys.SHOW_REQUIRED_FIELDS) == "1") ? true : false;

			// Check to see if panel has date, time or both
			// Validation is required for metadata values like detached.
			for( int i = 0; i < ultraGrid1.Rows.Count; i++ )
			{
				// After grouping by COL_PANEL, every top-level row is a group-by row, and the
				// panel row sits in its first child band.
				UltraGridRow row = ultraGrid1.Rows[i];
				if ( row is UltraGridGroupByRow )
				{
					// Only the first child is read, since each group holds a single panel row
					// because panel texts are unique keys in m_Panels.
					UltraGridRow panel = row.ChildBands[0].Rows[0];
					Object collDate = panel.Cells[COL_COLL_DATE].Value;
					Object collTime = panel.Cells[COL_COLL_TIME].Value;
					// With both grid cells empty, the panel takes its collection date from the
					// masked box instead.
					if ( (collDate == null || collDate == System.DBNull.Value) 
						&&
						(collTime == null || collTime == System.DBNull.Value ) )
					{
						// Check with control
						LabPanel pnl = (LabPanel)panel.Tag;
						// The box still shows its empty template, so there is no date to fall back
						// on.
						if ( maskCollDate.Text == MASK_COLL_DATE_TIME )
						{
                            if (bMsgShown)
                            {
                                MessageBox.Show("Collection Date/Time is required.", Globals.MessageTitle, MessageBoxButtons.OK);
                                maskCollDate.Focus();
                                return false;
                            }
                            else
                            {
                                // Both fields are blanked so the panel is saved without a
                                // collection date; continue moves on to the next group.
                                pnl["COLLDATE"] = "";
                                pnl["DATE_TIME_REGIS"] = "";
                                continue;
                            }
						}
						// The masked text is stored as typed; btnOK_Click has already rejected a
						// box that is partly filled or invalid before calling this method.
						pnl["COLLDATE"] = maskCollDate.Text;
						pnl["DATE_TIME_REGIS"] = maskCollDate.Text;
					}
					else if ( (collDate == System.DBNull.Value && collTime != System.DBNull.Value) 
						||
						(collDate != System.DBNull.Value && collTime == System.DBNull.Value) )
					{
						// Only one of date and time is set. For example, a date present with time
						// DBNull makes Coll.Time the active cell in edit mode so the user can fill
						// it in.
						ultraGrid1.ActiveRow = panel;
						ultraGrid1.ActiveCell = ( collDate == System.DBNull.Value ) ? panel.Cells[COL_COLL_DATE] : panel.Cells[COL_COLL_TIME];
						ultraGrid1.PerformAction(UltraGridAction.EnterEditMode);
						MessageBox.Show("You must either set both, collection date & time, or neither.", Globals.MessageTitle, MessageBoxButtons.OK);
						return( false );
					}
				}
			}
			// Reached when every panel has both values, or neither and the mask or the preference
			// covered it.
			return( true );
		}

		/// <summary>
		/// Validate results and discard blank result rows
		/// </summary>
		/// <returns>Arraylist of blank result rows</returns>
		private ArrayList ValidateResultsAndGetBlankRows(Object caller)
		{
            // Blank result rows are removed from their LabPanel in every case. When the caller is
            // the Commit button the grid row is deleted at once; otherwise it is collected and
            // returned. A null return means a bad row was found, focused and reported.
            ArrayList DeleteList = new ArrayList();
			// After each grid delete the top-level row count is compared with this value, and i is
			// stepped back when it has changed so the row that moved into slot i is visited.
			int	origRowCount = ultraGrid1.Rows.Count;
			
            for (int i = 0; i < ultraGrid1.Rows.Count; i++)
			{
				UltraGridRow row = ultraGrid1.Rows[i];
				if ( row is UltraGridGroupByRow )
				{
					// The first child of a group-by row is the panel row, and its first child is
					// the first result row.
					UltraGridRow result = row.GetChild(ChildRow.First).GetChild(ChildRow.First);
					while ( result != null )
					{
						bool bIsBlank = IsBlankRow(result);
						if ( bIsBlank )
						{
							// The next sibling is taken before the delete, since a deleted row can
							// no longer be used to reach it.
							UltraGridRow nextRow = result.GetSibling(SiblingRow.Next);
							LabPanel panel = GetPanelFromRow( result );
							// The result leaves the panel's model here whether or not the grid row
							// goes now.
							panel.DeleteResult( (LabResult)result.Tag );
							// This is a reference comparison with the button, so only a call
							// coming from the Commit button deletes rows immediately.
							// btnApply_Click forwards its own sender, so that path gets the rows
							// back in the list.
							if ( caller == btnOK )
							{
								result.Delete(false);
								if (origRowCount != ultraGrid1.Rows.Count)
								{
									i--;
								}
							}
                            else
                            {
                                // These rows are still in the grid; the caller decides what to do
                                // with them.
                                DeleteList.Add(result);
                            }
							result = nextRow;
						}
						else 
						{
							// A row that is not blank must have a component name, or Commit stops
							// with the Component cell in edit mode.
							if ( result.Cells[COL_COMP].Text.Length == 0 )
							{
								ultraGrid1.ActiveRow = result;
								ultraGrid1.ActiveCell = result.Cells[COL_COMP];
								ultraGrid1.PerformAction(UltraGridAction.EnterEditMode);
								MessageBox.Show("You must set component name for each result.", Globals.MessageTitle, MessageBoxButtons.OK);
								return( null );
							}
							Object obsDate = result.Cells[COL_OBS_DATE].Value;
							Object obsTime = result.Cells[COL_OBS_TIME].Value;
							// Observation date and time are optional but paired. For example, a
							// time with no date activates the Obs.Date cell and fails the check.
							if ( (obsDate == System.DBNull.Value && obsTime != System.DBNull.Value) 
								||
								(obsDate != System.DBNull.Value && obsTime == System.DBNull.Value) )
							{
								ultraGrid1.ActiveRow = result;
								ultraGrid1.ActiveCell = ( obsDate == System.DBNull.Value ) ? result.Cells[COL_OBS_DATE] : result.Cells[COL_OBS_TIME];
								ultraGrid1.PerformAction(UltraGridAction.EnterEditMode);
								MessageBox.Show("You must either set both, observation date & time, or neither.", Globals.MessageTitle, MessageBoxButtons.OK);
								return( null );
							}
							result = result.GetSibling(SiblingRow.Next);
						}
					}
				}
			}
            // Empty when nothing was blank or when the Commit button already deleted the blank
            // rows.
            return (DeleteList);
		}

		/// <summary>
		/// Check whether panel is empty
		/// </summary>
		/// <param name="panel">Panel to validate</param>
		/// <returns>true if panel is empty</returns>
		private bool IsPanelEmpty(LabPanel panel)
		{
			// A panel counts as empty when no live result, one that is neither detached nor
			// deleted, has a PROCEDURE value.
			for( int i = 0, n = panel.Results; i < n; i++ )
			{
				LabResult res = panel[i];
				if ( res.IsDetached || res.IsDeleted )
					continue;
				// PROCEDURE is built from the component key, name and code system, so any
				// component data makes it non-empty.
				if ( res["PROCEDURE"].Length > 0 )
					return( false );
			}
			return( true );
		}

		/// <summary>
		/// Cancel all updates made to the panel by calling UndoUpdates
		/// </summary>
		private void CancelChanges()
		{
			// Each panel in m_Panels first has its pending changes undone through UndoUpdates.
			foreach( Object obj in m_Panels.Values )
			{
				LabPanel pnl = ( LabPanel )obj;
				pnl.UndoUpdates();

				// If it is in edit mode, empty panel should not be discard.
				// It is taken care by UndoUpdates. So just return.
				if ( m_Mode == ResultMode.Edit )
					return;

				// If the panel is added from order screen, we need to kill panel if it does not have 
				// any results.
				bool	bIsEmpty = true;
				// Unlike IsPanelEmpty, deleted results still count here; only detached ones are
				// skipped.
				for( int i = 0, n = pnl.Results; i < n; i++ )
				{
					LabResult res = pnl[i];
					if ( res.IsDetached )
						continue;
					if ( res["PROCEDURE"].Length > 0 )
					{
						bIsEmpty = false;
						break;
					}
				}
				if ( bIsEmpty )
				{
					// Panels built for a picked order come from m_pnlMgr.AddPanel, so one that
					// never received a component is handed back to the manager for removal.
					m_pnlMgr.RemovePanel(pnl);
				}
			}
		}
		
		/// <summary>
		/// Convert date time pair to format (YYYYMMDDHHmmss)
		/// </summary>
		/// <param name="date">Date</param>
		/// <param name="time">Time</param>
		/// <returns>Date time in YYYYMMDDHHmmss format</returns>
		private string FromDateTime(Object date, Object time)
		{	
            // Grid values may be DateTime objects or text; Convert.ToDateTime accepts both. The
            // year, month and day come only from the date value, and the hour, minute, second and
            // millisecond only from the time value.
            DateTime dtDate = Convert.ToDateTime(date);
            DateTime dtTime = Convert.ToDateTime(time);
            // Only the calendar of this culture is used, to build the combined value; no text is
            // parsed with it.
            System.Globalization.CultureInfo ci = new System.Globalization.CultureInfo("en-US",false);
            // For example, a date cell holding any day with midnight time and a time cell holding
            // 02:30:15 PM give that day at 14:30:15.
            DateTime dt = new DateTime(dtDate.Year, dtDate.Month, dtDate.Day, dtTime.Hour, dtTime.Minute, dtTime.Second, dtTime.Millisecond, ci.Calendar);
            // Formatting of the combined value is left to Globals.ToDBDateTime.
            return Globals.ToDBDateTime(dt);
		}

		/// <summary>
		/// Get Observation date & time combination in YYYYMMDDHHmmss format
		/// </summary>
		/// <param name="row">Result row</param>
		/// <returns>Date & time in YYYYMMDDHHmmss format</returns>
		private string GetObsDateTime(UltraGridRow row)
		{
			// A null row yields an empty string, which callers treat as no observation date.
			if ( row == null )
				return "";
			Object date = row.Cells[COL_OBS_DATE].Value;
			Object time = row.Cells[COL_OBS_TIME].Value;
			// If either cell is DBNull the result is empty, so the caller clears OBS_DATE_TIME
			// instead of storing half a value.
			if ( date == System.DBNull.Value || time == System.DBNull.Value )
				return "";
			return( FromDateTime(date, time) );
		}

		/// <summary>
		/// Get Collection date & time combination in YYYYMMDDHHmmss format
		/// </summary>
		/// <param name="row">Result row</param>
		/// <returns>Date & time in YYYYMMDDHHmmss format</returns>
		private string GetCollDateTime(UltraGridRow row)
		{
			// Same handling as GetObsDateTime, applied to the panel row's collection cells.
			if ( row == null )
				return "";
			Object date = row.Cells[COL_COLL_DATE].Value;
			Object time = row.Cells[COL_COLL_TIME].Value;
			// UpdateGrid writes these cells as text, but Convert.ToDateTime in FromDateTime reads
			// text and DateTime values alike.
			if ( date == System.DBNull.Value || time == System.DBNull.Value )
				return "";
			return( FromDateTime(date, time) );
		}

		/// <summary>
		/// Validate order validity (non-empty description)
		/// </summary>
		/// <returns>True if order is valid</returns>
		private bool ValidateOrder()
		{
			// If user has not selected new order
			if ( m_OrderSelected != null )
				return( m_OrderSelected.IsValid );
			// If no order is selected for edit purpose then still it is valid
			if ( m_Mode == ResultMode.Edit )
				return( true );
			// In New mode with no order picked, Commit ends here without a message, since
			// btnOK_Click returns quietly on a failed order check.
			return( false );
		}

		/// <summary>
		/// Make sure all results has component set
		/// </summary>
		/// <returns>True if all results has component name</returns>
		private bool ValidateResults()
		{
			// Walks the children of every top-level row and stops at the first non-blank one
			// lacking a component, making it the active row without any message.
			for( int i = 0; i < ultraGrid1.Rows.Count; i++ )
			{
				for( UltraGridRow row = ultraGrid1.Rows[i].GetChild(ChildRow.First); row != null; row = row.GetSibling(SiblingRow.Next) )
				{
					if ( !IsBlankRow(row) && row.Cells[COL_COMP].Text.Length == 0 )
					{
						ultraGrid1.ActiveRow = row;
						ultraGrid1.ActiveCell = row.Cells[COL_COMP];
						return( false );
					}
				}
			}
			return( true );
		}

		/// <summary>
		/// Update panel data from user interface.
		/// </summary>
		/// <param name="bSave">True indicates to save user interface values to object, 
		/// false if the user interface to be populated from object</param>
		/// <returns>False in error</returns>
		private bool UpdatePanelData( LabPanel pnl, bool bSave )
		{
			// With bSave true the header controls are copied into pnl; with false the controls are
			// filled from the selected order or the active panel, and pnl is not used.
			if ( bSave )
			{
				// An untouched or partly typed box stores empty collection fields rather than a
				// bad value.
				if ( maskCollDate.IsValid )
				{
					pnl["COLLDATE"] = maskCollDate.Text;
					pnl["DATE_TIME_REGIS"] = maskCollDate.Text;
				}
				else
				{
					pnl["COLLDATE"] = "";
					pnl["DATE_TIME_REGIS"] = "";
				}

				// Save accession information
				pnl["PROD_ACCES"] = tbOrderNum.Text;
				
				// If order is selected, re-assign order. Otherwise nothing to update.
				if ( m_OrderSelected == null )
					return( true );

				// If order is selected check whether order description is valid.
				if ( !ValidateOrder() )
				{
					// Reached only when an order is selected but not valid; the panel keeps its
					// new collection date and accession.
					MessageBox.Show("You must select an order with description.", Globals.MessageTitle);
					return( false );
				}
				// Ties the panel to the selected order; without a selected order the panel keeps
				// its existing one.
				pnl.AssignOrder(m_OrderSelected);
			}
			else
			{
                // A selected order takes precedence, so after Find Order the header always shows
                // the new order even if an active panel exists.
                if (m_OrderSelected != null)
                {
                    tbOrderNum.Text = m_OrderSelected["UFO_NUM"];
                    tbOrderDesc.Text = m_OrderSelected["TEST_DESC"].Trim();
                    tbOrderDate.Text = m_OrderSelected["CREATE_DATE"];
                    tbLabSystem.Text = m_OrderSelected["LAB_NAME"];
                    tbPersonNum.Text = m_OrderSelected.OrderPatient["PERSON_NBR"].Trim();
                    // SSN, birth date and phone are passed through the Globals formatters before
                    // display.
                    tbSSN.Text = Globals.FormatSSN(m_OrderSelected.OrderPatient["SSN"]);
                    tbBirthDate.Text = Globals.FormatDOB(m_OrderSelected.OrderPatient["DOB"]);

                    tbPrvLName.Text = m_OrderSelected.OrderProvider["LAST_NAME"];
                    tbPrvFName.Text = m_OrderSelected.OrderProvider["FIRST_NAME"];
                    tbPrvMI.Text = m_OrderSelected.OrderProvider["MIDDLE_NAME"];

                    tbPatLName.Text = m_OrderSelected.OrderPatient["LAST_NAME"];
                    tbPatFName.Text = m_OrderSelected.OrderPatient["FIRST_NAME"];
                    tbPatMI.Text = m_OrderSelected.OrderPatient["MIDDLE_NAME"];
                    tbPhone.Text = Globals.FormatPhone(m_OrderSelected.OrderPatient["HOME_PHONE"]);
                }
                else if (m_ActivePanel != null)
                {
                    // The active panel uses its own field names, such as REQACCES for the order
                    // number.
                    tbOrderNum.Text = m_ActivePanel["REQACCES"];
                    tbLabSystem.Text = m_ActivePanel["LAB_SYSTEM"];
                    tbPersonNum.Text = m_ActivePanel["PERSON_NBR"];
                    tbPersonNum.Text = tbPersonNum.Text.Trim();
                    tbSSN.Text = m_ActivePanel["SSN"];
                    tbSSN.Text = Globals.FormatSSN(tbSSN.Text);
                    tbBirthDate.Text = Globals.FormatDOB(m_ActivePanel["BIRTHDATE"]);

                    tbPrvLName.Text = m_ActivePanel["PRV_LAST_NAME"];
                    tbPrvFName.Text = m_ActivePanel["PRV_FIRST_NAME"];
                    tbPrvMI.Text = m_ActivePanel["PRV_MIDDLE_NAME"];

                    tbPatLName.Text = m_ActivePanel["LAST_NAME"];
                    tbPatFName.Text = m_ActivePanel["FIRST_NAME"];
                    tbPatMI.Text = m_ActivePanel["MIDDLE_NAME"];
                    tbPhone.Text = m_ActivePanel["HOME_PHONE"];
                    tbPhone.Text = Globals.FormatPhone(tbPhone.Text);

                    // Only a non-empty collection date is converted; text Convert.ToDateTime
                    // cannot read throws FormatException, which the Load handler catches and
                    // shows.
                    string collDate = m_ActivePanel["COLLDATE"];
                    if (collDate.Length > 0)
                    {
                        DateTime colldt = Convert.ToDateTime(collDate);
                        // Rewritten in GUI_DATETIME_FORMAT so it fits the masked box layout.
                        maskCollDate.Text = colldt.ToString(Globals.GUI_DATETIME_FORMAT);
                    }
                }
			}
			// The only false result comes from a selected order that fails ValidateOrder while
			// saving.
			return( true );
		}

		/// <summary>
		/// Read collection date for the orders
		/// </summary>
		private void ReadCollectionDate()
		{
			// Without a valid selected order the masked box is left as it is.
			if ( m_OrderSelected == null || !m_OrderSelected.IsValid )
				return;
			
			// Check whether order has collection date
			DBDriver dbd = Globals.Instance.DBConnection;
			// Single quotes in the order id are doubled so the value stays inside the quoted SQL
			// literal.
			DBCommand dbCmd = dbd.CreateCommand(CommandType.Text,
                                           Globals.Instance.Transaction,
                                           string.Format("SELECT collection_time, collection_time_tz FROM lab_order_tests WHERE order_num = '{0}'", m_OrderSelected["ORDER_ID"].Replace("'", "''")),
                                           new string[0]);
			IDataReader reader = dbCmd.ExecuteReader();
			try
			{
                // Only the first returned row is read, even when the order has several tests.
                if (reader.Read())
				{
					// A null collection time clears the box; otherwise the time goes with its
					// time-zone value to ServerDateTime.
					if ( !reader.IsDBNull( 0 ) )
					{
						// The zone value defaults to 0 when its column is null.
						short tzValue = 0;
						DateTime tmpdt = reader.GetDateTime(0);
						if (!reader.IsDBNull(1))
						{
							tzValue = reader.GetInt16(1);
						}
						ServerDateTime sdt = new ServerDateTime(tmpdt,tzValue);
						maskCollDate.Text = sdt.ToString(Globals.GUI_DATETIME_FORMAT);
					}
					else
						maskCollDate.Text = "";
				}
			}
			finally
			{
				// The reader is closed even if reading or formatting throws.
				reader.Close();
			}
		}
		
		/// <summary>
		/// Populate grid with result information of selected panel
		/// </summary>
		private void PopulateResults()
		{
			// Only meaningful in Edit mode, where Load calls this after InitializeGrid has built
			// the flag list.
			if ( m_ActivePanel == null )
				return;
			
			// Populate all results of the panel
			ultraGrid1.Layouts.Clear();
			UltraGridBand firstBand = ultraGrid1.DisplayLayout.Bands[0];
			// The designer sets AllowAddNew to No; it is raised before rows are created through
			// AddNew and left that way afterwards.
			ultraGrid1.DisplayLayout.Override.AllowAddNew = AllowAddNew.TemplateOnBottom;
			m_Panels.Clear();
            // The BATTERY_ID form "code^desc" becomes "code - desc", the same text UpdateGrid
            // builds for new panels, so keys look alike in both paths. For example, "GLU^Glucose"
            // becomes "GLU - Glucose".
            string strComponentValue = m_ActivePanel["BATTERY_ID"].Replace("^", " - ");
            m_Panels.Add(strComponentValue, m_ActivePanel);
			// The panel row is tagged with the panel so AfterCellUpdate can write panel-level
			// edits back into it.
			UltraGridRow pnlRow = firstBand.AddNew();

			pnlRow.Tag = m_ActivePanel;
			pnlRow.Cells[COL_PANEL].Value =  strComponentValue;
			pnlRow.ExpansionIndicator = ShowExpansionIndicator.Never;
			pnlRow.Cells[COL_PANEL_COMMENT].Value = m_ActivePanel["COMMENTS"];

			for( int i = 0; i < m_ActivePanel.Results; i++ )
			{
				LabResult res = m_ActivePanel[i];
				// Parts map by position: 0 to the key, 1 to the name, 2 to the code system. Fewer
				// parts leave the later cells empty, and parts past the third are ignored by the
				// switch.
				string []result = res["PROCEDURE"].Split(new char[]{'^'});	// Procedure consists of comp key^comp desc^code sys
				// Each result row is tagged with its LabResult below, so later cell edits update
				// that result directly.
				UltraGridRow resultRow = pnlRow.ChildBands[0].Band.AddNew();
				resultRow.ExpansionIndicator = ShowExpansionIndicator.Never;
				resultRow.Cells[COL_PANEL].Value =  strComponentValue;
				for( int j = 0; j < result.Length; j++  )
				{
					switch(j)
					{
						case 0:
							resultRow.Cells[COL_COMP_KEY].Value = result[j];
							break;
						case 1:
							resultRow.Cells[COL_COMP].Value = result[j];
							break;
						case 2:
							resultRow.Cells[COL_CODE_SYS].Value = result[j];
							break;
					}
				}
				resultRow.Cells[COL_UNIT].Value = res["UNITS"];
				resultRow.Cells[COL_RANGE].Value =  res["RANGE"];
				resultRow.Cells[COL_RSLT].Value = res["RESULT"];
				resultRow.Cells[COL_RSLT_COMMENT].Value = res["COMMENTS"];

				// Flag
				string flag = res["FLAGS"];
				// The stored code is mapped to the first list item that starts with it. For
				// example, "AA" passes over "A     \t- Abnormal" because that text does not start
				// with "AA", and lands on the "AA" item; "A" matches the Abnormal item first.
				if ( flag.Length > 0 )
				{
					foreach( ValueListItem item in m_flagList.ValueListItems )
					{
						if ( item.DisplayText.StartsWith(flag) )
						{
							resultRow.Cells[COL_FLAG].Value = item.DisplayText;
							break;
						}
					}
				}

				// Observation date time
				string obsDateTime = res["OBS_DATE_TIME"];
				// The parsed value goes into both cells; the date cell and the time cell each
				// display their own part of it.
				if ( obsDateTime.Length > 0 )
				{
					DateTime dateTime = DateTime.Parse(obsDateTime);
					resultRow.Cells[COL_OBS_DATE].Value = dateTime;
					resultRow.Cells[COL_OBS_TIME].Value = dateTime;
				}
				resultRow.Tag = res;

				// Sleep to make sure current UI thread gets enough resources to update UI
				System.Threading.Thread.Sleep(100);
			}
			
			// Refresh view
			ultraGrid1.DisplayLayout.ViewStyleBand = ViewStyleBand.OutlookGroupBy;
			// Adding COL_PANEL as a group-by sort creates one group-by row per panel text at the
			// top level, which the validation and navigation code relies on.
			firstBand.SortedColumns.Add(firstBand.Columns[COL_PANEL].Key, false, true);
			
			// Only the first group is expanded; the others stay collapsed until the user opens
			// them.
			if ( ultraGrid1.Rows.Count > 0 )
				ultraGrid1.Rows[0].ExpandAll();
			ultraGrid1.DisplayLayout.ViewStyle = ViewStyle.MultiBand;
		}

		/// <summary>
		/// Populate lab status information
		/// </summary>
		/// <returns>ValueList</returns>
		private Infragistics.Win.ValueList GetStatusValueList()
		{
			// Built once and reused. AfterCellUpdate keeps only the first character, so "F\t-
			// Final" is stored as "F".
			if ( m_statusList == null )
			{
				m_statusList = new ValueList();
				m_statusList.ValueListItems.Add("P\t- Preliminary");
				m_statusList.ValueListItems.Add("F\t- Final");
				m_statusList.ValueListItems.Add("A\t- Partial");
				m_statusList.ValueListItems.Add("C\t- Corrected");
			}
			return( m_statusList );
		}
		
		/// <summary>
		/// Populate lab result flag information
		/// </summary>
		/// <returns>ValueList</returns>
		private Infragistics.Win.ValueList GetFlagsValueList()
		{
			// Built once and reused. AfterCellUpdate stores the text before the first space or
			// tab, so "Null  \t- No range defined" is stored as "Null" and "HH\t\t- Above upper
			// panic limits" as "HH".
			if ( m_flagList == null )
			{
				m_flagList = new ValueList();
				m_flagList.ValueListItems.Add("L\t\t- Below low normal");
				m_flagList.ValueListItems.Add("H\t\t- Above high normal");
				m_flagList.ValueListItems.Add("LL\t\t- Below lower panic limits");
				m_flagList.ValueListItems.Add("HH\t\t- Above upper panic limits");
				m_flagList.ValueListItems.Add("<\t\t- Below absolute low-off instrument scale");
				m_flagList.ValueListItems.Add(">\t\t- Above absolute high-off instrument scale");
				m_flagList.ValueListItems.Add("N\t\t- Normal (applies to non-numeric results)");
				m_flagList.ValueListItems.Add("A     \t- Abnormal (applies to non-numeric results)");
				m_flagList.ValueListItems.Add("AA    \t- Very abnormal (applies to non-numeric units, analogous to panic limits for numeric units)");
				m_flagList.ValueListItems.Add("Null  \t- No range defined, or normal ranges don't apply");
				m_flagList.ValueListItems.Add("U     \t- Significant change up");
				m_flagList.ValueListItems.Add("D     \t- Significant change down");
				m_flagList.ValueListItems.Add("B     \t- Better--use when direction not relevant");
				m_flagList.ValueListItems.Add("W     \t- Worse--use when direction not relevant");
				m_flagList.ValueListItems.Add("S     \t- Susceptible. Indicates for microbiology susceptibilities only.");
				m_flagList.ValueListItems.Add("R     \t- Resistant. Indicates for microbiology susceptibilities only.");
				m_flagList.ValueListItems.Add("I     \t- Intermediate. Indicates for microbiology susceptibilities only.");
				m_flagList.ValueListItems.Add("MS    \t- Moderately susceptible. Indicates for microbiology susceptibilities only.");
				m_flagList.ValueListItems.Add("VS    \t- Very susceptible. Indicates for microbiology susceptibilities only.");
			}
			return( m_flagList );
		}

		/// <summary>
		/// Initialize Grid control
		/// </summary>
		private void InitializeGrid()
		{
			// Set-up grid columns
			ultraGrid1.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Free;
			// Bands[0] and Bands[1] below are the panel and result bands defined in
			// InitializeComponent.
			ultraGrid1.DisplayLayout.ViewStyle = ViewStyle.MultiBand;

			// Allow sizing of the column & disallow of dragging of the column
			foreach(  UltraGridBand band in ultraGrid1.DisplayLayout.Bands )
			{
				foreach( UltraGridColumn col in band.Columns )
				{
					// Users cannot group or sort by any column, so the program's own grouping by
					// COL_PANEL is the only one the grid shows.
					col.AllowGroupBy = DefaultableBoolean.False;
					col.SortIndicator = SortIndicator.Disabled;
                    col.Header.Appearance.BackColor = System.Drawing.SystemColors.Control;
				}
			}

			// Panel definition
			UltraGridBand band1 = ultraGrid1.DisplayLayout.Bands[0];
			// Band 0 holds panel rows, which show no header or row selectors.
			band1.Indentation = 0;
			band1.HeaderVisible = false;
			band1.Override.RowSelectors = DefaultableBoolean.False;

			EditorWithMask collTime = new EditorWithMask();
			collTime.SpinButtonDisplayStyle = SpinButtonDisplayStyle.OnRight;
			
			// The collection time column uses a masked editor with a 12-hour "hh" mask and format.
			// An AM/PM part is entered with it.
			band1.Columns[COL_COLL_TIME].Width = 75;
			// Coll.Time uses the drop-down calendar style with a masked editor. The 12-hour "hh"
			// mask and format need the "tt" part to tell morning from afternoon.
			band1.Columns[COL_COLL_TIME].Style = ColumnStyle.DropDownCalendar;
			band1.Columns[COL_COLL_TIME].Editor = collTime;
			// EditorWithMask mode 
			// hh:mm:ss 12 hour format
			// HH:mm:ss 24 hour format
			band1.Columns[COL_COLL_TIME].MaskInput = "hh:mm:ss tt";
			band1.Columns[COL_COLL_TIME].Format = "hh:mm:ss tt";

			band1.Columns[COL_COLL_DATE].Width = 75;
			band1.Columns[COL_COLL_DATE].Style = ColumnStyle.DropDownCalendar;
			
			// The panel comment spans the width of the grid and grows to several lines while it is
			// edited.
			band1.Columns[COL_PANEL_COMMENT].Width = 790;
			band1.Columns[COL_PANEL_COMMENT].Editor = new Infragistics.Win.EditorWithText();
			band1.Columns[COL_PANEL_COMMENT].AutoSizeEdit = DefaultableBoolean.True;
			band1.Columns[COL_PANEL_COMMENT].CellMultiLine = DefaultableBoolean.True;
			
			band1.Columns[COL_RSLT_STATUS].Width = 75;
			band1.Columns[COL_RSLT_STATUS].Style = ColumnStyle.DropDownList;
			// Status is chosen only from the list, which keeps the stored first character to P, F,
			// A or C.
			band1.Columns[COL_RSLT_STATUS].ValueList = GetStatusValueList();

			UltraGridBand band2 = ultraGrid1.DisplayLayout.Bands[1];
			band2.Indentation = 0;
			// The panel column is hidden in result rows but still holds the m_Panels key that
			// GetPanelFromRow reads.
			band2.Columns[COL_PANEL].Hidden = true;
			band2.Columns[COL_COMP].Width = 250;
			band2.Columns[COL_CODE_SYS].Width = 100;
			band2.Columns[COL_UNIT].Width = 63;
			band2.Columns[COL_RANGE].Width = 75;
			band2.Columns[COL_RSLT].Width = 60;
			band2.Columns[COL_FLAG].Width = 50;
			band2.Columns[COL_RSLT_COMMENT].Width = 150;
			band2.Columns[COL_RSLT_COMMENT].AutoSizeEdit = DefaultableBoolean.True;
			band2.Columns[COL_RSLT_COMMENT].CellMultiLine = DefaultableBoolean.True;
			band2.Columns[COL_OBS_DATE].Width = 75;
			band2.Columns[COL_OBS_TIME].Width = 75;
			band2.Columns[COL_RSLT_COMMENT].Editor = new Infragistics.Win.EditorWithText();
			// Observation date and time use the same calendar and 12-hour mask setup as the panel
			// collection columns.
			band2.Columns[COL_OBS_DATE].Style = ColumnStyle.DropDownCalendar;

			EditorWithMask obsTime = new EditorWithMask();
			obsTime.SpinButtonDisplayStyle = SpinButtonDisplayStyle.OnRight;
			band2.Columns[COL_OBS_TIME].Style = ColumnStyle.DropDownCalendar;
			band2.Columns[COL_OBS_TIME].Editor = obsTime;
			band2.Columns[COL_OBS_TIME].MaskInput = "hh:mm:ss tt";
			band2.Columns[COL_OBS_TIME].Format = "hh:mm:ss tt";
			
			band2.Columns[COL_FLAG].Style = ColumnStyle.DropDownList;
			// A drop-down list, so the flag can only be one of the fixed items and its code can be
			// cut out reliably.
			band2.Columns[COL_FLAG].ValueList = GetFlagsValueList();
			
			// Clicking a header selects rather than sorts, which keeps the grouping order intact.
			ultraGrid1.DisplayLayout.Override.HeaderClickAction = HeaderClickAction.Select;
			ultraGrid1.Text = "";
		}

		/// <summary>
		/// Update grid with panles associated with an order. This method first clears all existing panels.
		/// </summary>
		/// <param name="nLabID">Lab system whose components are listed</param>
		private void UpdateGrid(int nLabID)
		{
			// Needs a selected order. The query returns one row per test and component. The left
			// join keeps tests that have no component for this lab system, with null component
			// columns, and the ORDER BY keeps each test's rows together in component sequence.
			if ( m_OrderSelected == null )
				return;
			
			// Get list of panels associated with order
			string sqlQry = string.Format("SELECT DISTINCT l.test_code_id, l.test_code_text," +
				" a.lab_component_desc, a.code_system, a.units, a.ref_range, a.labtest_key," +
				" a.sequence_num, a.lab_component_key, l.collection_time, l.volume_quantity," +
				" l.volume_units, l.spec_src_code, l.spec_src_desc, l.spec_src_additives," +
				" l.collection_time_tz FROM lab_order_tests l left join (SELECT c.lab_component_desc," +
				" c.code_system, c.units, c.ref_range, x.labtest_key, x.sequence_num, x.lab_component_key" +
				" FROM Lab_Test_Components_Xref x, Lab_Components_Mstr c WHERE x.system_id = {0}" +
				" AND x.system_id = c.system_id AND x.lab_component_key = c.lab_component_key) a" +
				" on l.test_code_id = a.labtest_key WHERE l.order_num = '{1}'" +
				" ORDER BY a.labtest_key, a.sequence_num", nLabID, m_OrderSelected["ORDER_ID"].Replace("'", "''"));
			
			// Create command object
			DBDriver dbd = Globals.Instance.DBConnection;
			// The column indices used below follow the SELECT list: 0 and 1 test code and text, 2
			// to 5 component name, code system, units and range, 8 component key, 9 collection
			// time, 10 to 14 volume and specimen fields, 15 time zone.
			DBCommand dbCmd = dbd.CreateCommand(CommandType.Text, Globals.Instance.Transaction, sqlQry, new string[0]);
			DataSet ds = new DataSet();
			// The data adapter runs the same query text and fills ds; only its first table is
			// read.
			IDbDataAdapter da = dbd.CreateDataAdapter(sqlQry);
			da.Fill(ds);
			
			// Do for each row in the queryset
			LabPanel panel = null;
			String currentPanel = null;
			// Old panels and rows are cleared before rebuilding. btnFindOrder_Click has already
			// called CancelChanges to discard panels left from the previous order.
			m_Panels.Clear();
			DeleteGridRows(null);

			// We need to set view style as none so AddNew won't happen on the grid
			UltraGridBand firstBand = ultraGrid1.DisplayLayout.Bands[0];
			ultraGrid1.DisplayLayout.ViewStyleBand = ViewStyleBand.Vertical;
			ultraGrid1.DisplayLayout.Override.AllowAddNew = AllowAddNew.TemplateOnBottom;
			UltraGridRow pnlRow = null;
			foreach( DataRow dr in ds.Tables[0].Rows )
			{
				// Database nulls become empty strings; a row with both code and text empty is
				// skipped below.
				string procCode = ( Convert.IsDBNull( dr[0] ) ) ? "" : dr[0].ToString();
				string procDesc = ( Convert.IsDBNull( dr[1] ) ) ? "" : dr[1].ToString();

				// Ignore result without any procedure code and procedure description
				if ( procCode.Length == 0 && procDesc.Length == 0 )
					continue;
				// This text is both the panel's grid label and its m_Panels key.
				string procedure = String.Format("{0} - {1}", procCode, procDesc);
				
				// A new panel starts whenever the procedure text differs from the previous row's.
				// For example, rows for tests A, A, B give two panels, A with two results and B
				// with one.
				if ( currentPanel == null || currentPanel != procedure )
				{
					pnlRow = firstBand.AddNew();
					pnlRow.Cells[COL_PANEL].Value = procedure;
					pnlRow.ExpansionIndicator = ShowExpansionIndicator.Never;

					// The panel comes from the manager, is tagged on its row, receives the header
					// values through UpdatePanelData with bSave true, and then reads its results.
					panel = m_pnlMgr.AddPanel();
					pnlRow.Tag = panel;
					UpdatePanelData(panel, true);
					panel.ReadResults();

					// Get test info from result set
					ServerDateTime collDateTime = null;
					// The collection time is used only when present, with its time-zone value
					// defaulting to 0.
					if ( !Convert.IsDBNull(dr[9]) )
					{
						short tzValue = 0;
						DateTime tmpdt = (DateTime)dr[9];
						if (!Convert.IsDBNull(dr[15]))
						{
							tzValue = (short)dr[15];
						}
						collDateTime = new ServerDateTime(tmpdt,tzValue);
					}
					panel["CODE"] = procCode;
					panel["TEST_DESC"] = procDesc;
					// Stored in the "code^desc" form that PopulateResults and the workflow update
					// split on '^'.
					panel["BATTERY_ID"] = string.Format("{0}^{1}", procCode, procDesc);
					panel["SPEC_RCV_DATE_TIME"] =  (collDateTime == null) ? "" : collDateTime.ToString(Globals.DB_DATE_FORMAT);
					panel["VOLUME_QTY"] = Convert.IsDBNull(dr[10]) ? "" : dr[10].ToString();
					panel["VOL_UNITS"] = Convert.IsDBNull(dr[11]) ? "" : dr[11].ToString();
					panel["SPEC_SRC_CODE"] = Convert.IsDBNull(dr[12]) ? "" : dr[12].ToString();
					panel["SPEC_SRC_DESC"] = Convert.IsDBNull(dr[13]) ? "" : dr[13].ToString();
					panel["SPEC_ADDITIVES"] = Convert.IsDBNull(dr[14]) ? "" : dr[14].ToString();
					
					if ( collDateTime != null )
					{
                        // The grid cells get text forms, while the panel fields get DB_DATE_FORMAT
                        // and replace the values UpdatePanelData took from the masked box.
                        pnlRow.Cells[COL_COLL_DATE].Value = collDateTime.ToString("MM-dd-yyyy");
                        pnlRow.Cells[COL_COLL_TIME].Value = collDateTime.ToString("HH:mm:ss");
						panel["COLLDATE"] = collDateTime.ToString(Globals.DB_DATE_FORMAT);
						panel["DATE_TIME_REGIS"] = collDateTime.ToString(Globals.DB_DATE_FORMAT);
					}
					currentPanel = procedure;
					// Hashtable.Add throws if the same procedure text shows up again later; the
					// exception reaches btnFindOrder_Click's catch.
					m_Panels.Add(currentPanel, panel);
				}

				// Some of the components might not have definition any more (if component is deactivated, it will be missing)
				if ( panel == null )
					continue;

				// Add result row
				LabResult resRow = panel.AddResult();
				// A test with no component for this lab still gets a result row, with empty cells,
				// which the Commit checks treat as blank and drop.
				UltraGridRow row = pnlRow.ChildBands[0].Band.AddNew();
				row.ExpansionIndicator = ShowExpansionIndicator.Never;
				row.Tag = resRow;
				row.Cells[COL_PANEL].Value = procedure;
				// The component key comes from column 8 and the name from column 2.
				row.Cells[COL_COMP_KEY].Value = ( Convert.IsDBNull( dr[8] ) ) ? "" : dr[8].ToString();
				row.Cells[COL_COMP].Value = ( Convert.IsDBNull( dr[2] ) ) ? "" : dr[2].ToString();
				row.Cells[COL_CODE_SYS].Value = ( Convert.IsDBNull( dr[3] ) ) ? "" : dr[3].ToString();
				row.Cells[COL_UNIT].Value = ( Convert.IsDBNull( dr[4] ) ) ? "" : dr[4].ToString();
				row.Cells[COL_RANGE].Value =  ( Convert.IsDBNull( dr[5] ) ) ? "" : dr[5].ToString();
			}
			
			// The message only informs the user; the grid stays empty and the order stays
			// selected.
			if ( ultraGrid1.Rows.Count == 0 )
			{
				MessageBox.Show("No panels are available for select order.", Globals.MessageTitle, MessageBoxButtons.OK);
			}
			
			// Refresh view
			ultraGrid1.DisplayLayout.ViewStyleBand = ViewStyleBand.OutlookGroupBy;
			// Grouping is turned on after all rows exist, which creates the group-by rows the
			// other methods expect.
			firstBand.SortedColumns.Add(firstBand.Columns[COL_PANEL].Key, false, true);
		}

		/// <summary>
		/// Get panel associated with a result row
		/// </summary>
		/// <param name="row">Result row</param>
		/// <returns>Panel associated with a result row</returns>
		private LabPanel GetPanelFromRow(UltraGridRow row)
		{
			// Reads the panel text of a panel or result row. The Hashtable indexer returns null
			// for an unknown key, so a row whose panel cell was changed finds no panel.
			String panelKey = row.Cells[COL_PANEL].Text;
			return( (LabPanel)m_Panels[panelKey] );
		}

		/// <summary>
		/// Insert a new blank row
		/// </summary>
		/// <param name="mstrBand">UltraGridBand to find result band</param>
		/// <param name="activeRow">Sibling row</param>
		/// <returns>Returns last inserted new row</returns>
		private UltraGridRow AddNewRow(UltraGridBand mstrBand, UltraGridRow activeRow)
		{
			// Get current panel
			LabPanel panel = GetPanelFromRow( activeRow );
			// activeRow must be a result row: its ParentRow is the panel row whose child band
			// receives the new row.
			UltraGridBand band = activeRow.ParentRow.ChildBands[0].Band;
			UltraGridRow newRow = band.AddNew();
			// A matching LabResult is created in the same panel and tagged, so edits to the new
			// row have a target.
			newRow.Tag = panel.AddResult();
			newRow.ExpansionIndicator = ShowExpansionIndicator.Never;
			// Copying the panel text lets GetPanelFromRow find the panel for the new row.
			newRow.Cells[COL_PANEL].Value = activeRow.Cells[COL_PANEL].Text;
			ultraGrid1.Focus();
			ultraGrid1.ActiveRow = newRow;
			// Cells[1] is the second column of the result band in designer order, Comp.Key, so
			// editing starts there.
			ultraGrid1.ActiveCell = newRow.Cells[1];
			ultraGrid1.PerformAction(UltraGridAction.EnterEditMode);
			
			return( newRow );			
		}

		/// <summary>
		/// Key used to check up arrow - moves to next up row
		/// </summary>
		/// <param name="activeIndex"></param>
		/// <param name="activeRow"></param>
		private void MoveUp(int activeIndex, UltraGridRow activeRow)
		{
			// If no panel is added yet, don't move
			if ( activeRow == null )
			{
				// With no active row, the focus goes to the first row instead.
				btnFirst_Click(null, null);
				return;
			}

			// Navigate to Previous (1) Row - check of null is not required as it is subset of checks below
			UltraGridRow parentRow = activeRow.ParentRow;
			// A top-level group-by row has no ParentRow, a panel row's ParentRow is a group-by
			// row, and a result row's ParentRow is its panel row; the branches below use this.
			UltraGridRow siblRow = activeRow.GetSibling(SiblingRow.Previous);

			// Nothing to move if there is no parent & previous sibling
			if ( parentRow == null && siblRow == null )
			{
				// The first group has nothing above it, so the focus goes to its panel row
				// instead.
				ultraGrid1.ActiveRow = activeRow.GetChild(ChildRow.First);
				ultraGrid1.Focus();
				ultraGrid1.PerformAction(UltraGridAction.EnterEditMode);
				return;
			}

			if ( parentRow == null )
			{
				// Change of logic to move between main panels - since we are following pattern
				// either of result is added or not 
				if ( siblRow == null )	// Meaning its first mstr row - no prev result row to go to
					return;
				// The previous group's last panel row is found, then that panel's last result row;
				// a collapsed group passes the move on to the group before it.
				UltraGridRow prevRow = siblRow.GetChild(ChildRow.Last);
				// If Mstr row is not expanded, it won't have parent row
				if ( siblRow.IsExpanded && prevRow != null )
					siblRow = prevRow.GetChild(ChildRow.Last);
				else
				{
					// The recursion keeps stepping back through collapsed groups until one is
					// expanded or the first group is reached.
					MoveUp(activeIndex, siblRow);
					return;
				}
			}
			else if ( parentRow != null && parentRow.GetType() == typeof(UltraGridGroupByRow) )
			{
				// Meaning current sibling is a last result row
				MoveUp(activeIndex, parentRow);
				return;
			}
			else if ( siblRow == null )
			{
				// Meaning its first result row - on Mstr prev row exists
				siblRow = parentRow;
			}
			// A column index that the target row lacks falls back to the panel comment. For
			// example, index 8 from a result row exceeds the six cells of a panel row.
			ultraGrid1.ActiveRow = siblRow;
			if ( activeIndex >= 0 && activeIndex < siblRow.Cells.Count )
				ultraGrid1.ActiveCell = siblRow.Cells[activeIndex];
			else
				ultraGrid1.ActiveCell = siblRow.Cells[COL_PANEL_COMMENT];
			ultraGrid1.Focus();
			ultraGrid1.PerformAction(UltraGridAction.EnterEditMode);
		}

		/// <summary>
		/// Key used to check down arrow/tab/enter - moves to the next row.
		/// </summary>
		/// <param name="activeIndex">Index of current active column</param>
		/// <param name="activeRow">Current active row</param>
		private void MoveDown(int activeIndex, UltraGridRow activeRow)
		{
			// If no panel is added yet, don't move
			if ( activeRow == null )
			{
				// With no active row, the focus goes to the last result row instead.
				btnLast_Click(null, null);
				return;
			}

			// Navigate to Next (1) Row
			UltraGridRow parentRow = activeRow.ParentRow;
			// A group-by row moves into its panel row, a panel row into its first result, a result
			// row to its next sibling, and the last result row on to the next group.
			UltraGridRow childRow = activeRow.GetChild(ChildRow.First);
			UltraGridRow siblRow = activeRow.GetSibling(SiblingRow.Next);
			// A lone top-level row with no children has nowhere to go.
			if ( parentRow == null && siblRow == null && childRow == null )
				return;
			// Check if it is lat result row of current sub - then goto first result row of
			// next sub
			if ( parentRow == null )
			{
				// Meaning current sibling is Mstr row
				// That is when new result row is added.
				if ( activeRow.IsExpanded && childRow != null )
					siblRow = childRow;
				else
				{
					if ( siblRow != null )
					{
						// A collapsed group passes the move on to the next group.
						MoveDown(activeIndex, siblRow);
					}
					return;
				}
			}
			else if ( parentRow != null && parentRow.GetType() == typeof(UltraGridGroupByRow) )
			{
				if ( childRow != null )
				{
					// Index 1 is Comp.Key in the result band, so moving into a panel's results
					// starts at the first editable column.
					activeIndex = 1;	// Move to first child row
					siblRow = childRow;
				}
				else
				{	// Case when result row is empty
					// A panel with no results hands the move to its next sibling; a null sibling
					// ends in btnLast_Click at the top of MoveDown.
					MoveDown(activeIndex, siblRow);
					return;
				}
			}
			else if ( siblRow == null )
			{
				// Meaning current sibling is a last result row
				siblRow = parentRow.ParentRow.GetSibling(SiblingRow.Next);
				// The panel's ParentRow is its group-by row, whose next sibling is the next group;
				// when there is none, the null ends in btnLast_Click.
				MoveDown(activeIndex, siblRow);
				return;
			}

			ultraGrid1.ActiveRow = siblRow;
			// An index the target row does not have leaves the active cell as it was.
			if ( activeIndex >= 0 && activeIndex < siblRow.Cells.Count )
				ultraGrid1.ActiveCell = siblRow.Cells[activeIndex];
			ultraGrid1.Focus();
			ultraGrid1.PerformAction(UltraGridAction.EnterEditMode);
		}

		/// <summary>
		/// Deletes all rows from grid along with child rows
		/// </summary>
		/// <param name="row">Row to search to delete</param>
		private void DeleteGridRows(UltraGridRow row)
		{
			// A null row clears the whole grid by deleting the first top-level row until none
			// remain.
			if ( row == null )
			{
				while( ultraGrid1.Rows.Count > 0 )
				{
					DeleteGridRows(ultraGrid1.Rows[0]);
				}
				return;
			}
			// Direct children are deleted first, each without a prompt, and the next sibling is
			// taken before each delete.
			UltraGridRow sibl = row.GetChild(ChildRow.First);
			while( sibl != null )
			{
				UltraGridRow nextSibl = sibl.GetSibling(SiblingRow.Next);
				sibl.Delete(false);
				sibl = nextSibl;
			}
			// Delete() would normally prompt, but ultraGrid1_BeforeRowsDeleted turns the prompt
			// off.
			row.Delete();
		}

		/// <summary>
		/// Checks whether current row is blank row - in terms of data
		/// </summary>
		/// <param name="row"></param>
		/// <returns></returns>
		private bool IsBlankRow(UltraGridRow row)
		{
			// Check whether all the columns are empty - best approach to find out blank row - since we
			// are not saving anything in database until save is clicked
			if( row.Cells[COL_COMP_KEY].Text.Length == 0 &&
				row.Cells[COL_COMP].Text.Length == 0 &&
				row.Cells[COL_CODE_SYS].Text.Length == 0 &&
				row.Cells[COL_UNIT].Text.Length == 0 &&
				row.Cells[COL_RANGE].Text.Length == 0 &&
				row.Cells[COL_RSLT].Text.Length == 0 &&
				row.Cells[COL_FLAG].Text.Length == 0 &&
				row.Cells[COL_RSLT_COMMENT].Text.Length == 0 )
			{
				// Observation date and time are not checked, so a row holding only an observation
				// date still counts as blank and is dropped on Commit.
				return( true );
			}
			return( false );
		}

		private void UpdateWorkflowWithLabResults(Order order, LabPanel panel)
		{
			if( order == null )
			{
                // In Edit mode no order was picked, so the panel's order is loaded by its number.
                order = new Order(panel["ORDER_NUM"], "", "");
                order.Select();
			}
			// Get encounter id from the order
			string encId = order.OrderEncounter["ENCOUNTER_ID"];
			// Without an encounter no item can be built, so the user is told and nothing is
			// created.
			if ( encId.Length == 0 )
			{
				MessageBox.Show("Unable to get encounter from the order.", Globals.MessageTitle);
				return;
			}

			// Lab department ID is set to "0" if order doesn't set one in the provider table,
			// The following logic will pick up the wrong group's users, which will not receive this wf.
			if ( order["LAB_ID"].Length == 0 )
				order["LAB_ID"] = "0";  // LAB_ID 0 means ANY lab 

			
			// Get list of oerderig provider's providers 
			ArrayList arrNotifyID = DBUtilities.GetNotificationUsers(order["LAB_ID"], order.OrderProvider["PROVIDER_ID"], order["TEST_LOCATION"]);		
			bool bUsePref     = (UserPreferences.Preference(UserPreferences.Keys.USE_PREF) == "1") ? true : false;
			bool bNotifyOPUsr = (UserPreferences.Preference(UserPreferences.Keys.USE_PROVIDER) == "1") ? true : false;
			bool bGrpNotify   = (UserPreferences.Preference(UserPreferences.Keys.GRP_NOTIFY) == "1") ? true : false;
            bool bAddTodoItem = (UserPreferences.Preference(UserPreferences.Keys.TODO_NOTIFY) == "0") ? false : true;
			// Stops only when there is no user to notify and every source that could add one is
			// switched off.
			if ( arrNotifyID.Count == 0 && !bNotifyOPUsr && !bUsePref && !bAddTodoItem )	// No notification
				return;

			// arrTestUsrProv prevents a user from being added twice across all sources. Users from
			// the notification list go to arrSingleProv when GRP_NOTIFY is on and to arrGroupProv
			// otherwise; every other source adds to arrGroupProv.
			ArrayList arrTestUsrProv = new ArrayList();
			ArrayList arrSingleProv  = new ArrayList();
			ArrayList arrGroupProv   = new ArrayList();		
            
			bool bAssignTodoToLoggedOnUser = false;
			int subIdx, nCount, iTodoResult;
			string sUserId;
			nCount = arrNotifyID.Count;
			for( subIdx = 0; subIdx < nCount; subIdx++ )
			{
				sUserId = arrNotifyID[subIdx].ToString();
				// The logged-on user is never put in a list; the flag gives that user a single
				// item of their own later.
				if( sUserId == Globals.Instance.LogonUser.UserID )
				{
					bAssignTodoToLoggedOnUser = true;
				}
				else if( !arrTestUsrProv.Contains( sUserId ) )
				{
					if( bGrpNotify)
						arrSingleProv.Add( sUserId );
					else
						arrGroupProv.Add( sUserId );
					arrTestUsrProv.Add( sUserId);
				}
			}
			ArrayList arrPrv = null;
			if ( bNotifyOPUsr && order.OrderProvider["PROVIDER_ID"].Length > 0 )
			{
				// Users linked to the ordering provider are added only when USE_PROVIDER is on and
				// the order has a provider.
				arrPrv = DBUtilities.GetProviderUser(order.OrderProvider["PROVIDER_ID"]);
				// Add Notification for Ordering Provider's Providers
				nCount = arrPrv.Count;
				for( subIdx = 0; subIdx < nCount; subIdx++ )
				{
					sUserId = Convert.ToString(arrPrv[subIdx]);
					if( sUserId == Globals.Instance.LogonUser.UserID)
					{
						bAssignTodoToLoggedOnUser = true;
						continue;
					}

					if( !arrTestUsrProv.Contains( sUserId ) )
					{
						arrGroupProv.Add( sUserId );
						arrTestUsrProv.Add( sUserId );
					}
				}
			}
			

			string sCreatedBy = order["CREATED_BY"];
            if (bUsePref && sCreatedBy.Length > 0 )
			{
				// Add Notification for Ordering Provider's or System Admin User
				User user = new User( Convert.ToInt32( sCreatedBy ));
                // The creator is added only when USE_PREF is on and the user record exists.
                if (user.Exist())
                {
                    if (sCreatedBy == Globals.Instance.LogonUser.UserID)
                    {
                        bAssignTodoToLoggedOnUser = true;
                    }
                    else if (!arrTestUsrProv.Contains(sCreatedBy))
                    {
                        arrGroupProv.Add(sCreatedBy);
                        arrTestUsrProv.Add(sCreatedBy);
                    }
                }
			}
			
            string testCode = "";
            string testDesc = "";
            string codeSystem = "";
            // Get Preference for notifying Group responsible for Test Component & Code System
            string battery_id = panel["BATTERY_ID"];
            if (battery_id.Length > 0)
			{
				// The split yields at most three parts. For example, "GLU^Glucose" gives code
				// "GLU", description "Glucose" and an empty code system, while a fourth '^' part
				// would stay inside the code system.
				string[] strArr = battery_id.Split(new char[] {'^'}, 3);
				if (strArr.Length >= 1)
				{
                    testCode = strArr[0];
				}
				if (strArr.Length >= 2)
				{
                    testDesc = strArr[1];
				}
				if (strArr.Length >= 3)
				{
                    codeSystem = strArr[2];
				}
				// An empty description falls back to the test code, which is also the text used on
				// the to-do items.
				if (testDesc.Length == 0)
				{
                    testDesc = testCode;
				}
			}

			// Users tied to this test and code system for the order join the group list.
			ArrayList tmpArrLst = DBUtilities.GetTestUserProvider( testDesc, testCode, codeSystem, order );

			nCount = tmpArrLst.Count;
			for( subIdx = 0; subIdx < nCount; subIdx++ )
			{
				sUserId = Convert.ToString(tmpArrLst[subIdx]);
				if( sUserId == Globals.Instance.LogonUser.UserID )
				{
					bAssignTodoToLoggedOnUser = true;
				}
				else if( !arrTestUsrProv.Contains( sUserId ) )
				{
					arrGroupProv.Add( sUserId );
					arrTestUsrProv.Add( sUserId );
				}
			}

			bool blnErr       = false;
			iTodoResult       = DBUtilities.TODO_ITEM_REQUIRED;
			string sPersonId  = panel["PERSON_ID"];
			string todoPriority = DBUtilities.GetTodoPriority(sPersonId, panel["OBR_NUM"]);
			if( bAssignTodoToLoggedOnUser )
			{
				iTodoResult = DBUtilities.TodoItemNeeded( testDesc, sPersonId, todoPriority, Globals.Instance.LogonUser.UserID );
				if( iTodoResult == DBUtilities.ERROR )
					return;
				if( iTodoResult == DBUtilities.TODO_ITEM_REQUIRED )
				{
					blnErr = true;
				}
			}

			// Each candidate is checked separately; only users for whom an item is still required
			// are kept.
			ArrayList arrFilteredSingleUsers = new ArrayList();
			nCount = arrSingleProv.Count;
			for( subIdx = 0; subIdx < nCount; subIdx++ )
			{
				iTodoResult = DBUtilities.TodoItemNeeded( testDesc, sPersonId, todoPriority, (string) (arrSingleProv[subIdx]) );
				if( iTodoResult == DBUtilities.ERROR )
					return;
				if( iTodoResult == DBUtilities.TODO_ITEM_REQUIRED )
				{
					arrFilteredSingleUsers.Add( arrSingleProv[subIdx] );
				}
			}
			ArrayList arrFilteredGrpUsers = new ArrayList();
			nCount = arrGroupProv.Count;
			for( subIdx = 0; subIdx < nCount; subIdx++ )
			{
				iTodoResult = DBUtilities.TodoItemNeeded( testDesc, sPersonId, todoPriority, (string) (arrGroupProv[subIdx]) );
				if( iTodoResult == DBUtilities.ERROR )
					return;
				if( iTodoResult == DBUtilities.TODO_ITEM_REQUIRED )
				{
					arrFilteredGrpUsers.Add( arrGroupProv[subIdx] );
				}
			}
			
			string todoAppID = "";
            string tabGuid = DBUtilities.GetLabWorkflowTabGuid();
			if( blnErr )
			{
				if ( bAddTodoItem )
					DBUtilities.AddTodoItem(Globals.Instance.LogonUser.UserID,todoPriority,m_LabSubject,sPersonId,encId, "", testDesc, tabGuid, ref todoAppID);
			}
			if( arrFilteredSingleUsers.Count > 0 )
			{
                // One item is created with suffix "G" and its id is used to attach every filtered
                // user to it.
                DBUtilities.AddTodoItem(Globals.Instance.LogonUser.UserID, todoPriority, m_LabSubject, sPersonId, encId, "G", testDesc, tabGuid, ref todoAppID);
				if( !System.Guid.Empty.Equals(todoAppID) )
				{
					DBUtilities.UpdateWorkflowGroup( arrFilteredSingleUsers, todoAppID );
				}
			}
			if( arrFilteredGrpUsers.Count > 0 )
			{
				// With GRP_NOTIFY on, each user gets an item of their own; otherwise one item is
				// shared, with suffix "G" for several users and "Y" for exactly one.
				if (bGrpNotify)
				{
                    for (int singleIdx = 0; singleIdx < arrFilteredGrpUsers.Count; singleIdx++)
					{
						string recvUserId = (string) arrFilteredGrpUsers[singleIdx];
                        DBUtilities.AddTodoItem(recvUserId, todoPriority, m_LabSubject, sPersonId, encId, "", testDesc, tabGuid, ref todoAppID);
					}
				}
				else
				{
					string sSuffixType = arrFilteredGrpUsers.Count > 1 ? "G" : "Y";
                    DBUtilities.AddTodoItem(Globals.Instance.LogonUser.UserID, todoPriority, m_LabSubject, sPersonId, encId, sSuffixType, testDesc, tabGuid, ref todoAppID);
					if( !System.Guid.Empty.Equals(todoAppID) )
					{
						DBUtilities.UpdateWorkflowGroup( arrFilteredGrpUsers, todoAppID );
					}
				}
			}
		}


        private void SetConnection()
        {
            // Must run before any query here, since every command uses
            // Globals.Instance.DBConnection. The driver type picks the SQL dialect flag, with both
            // Oracle drivers mapping to Oracle.
            m_dbConn = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);
            Globals.Instance.DBConnection = m_dbConn.DBDriver;
            if ((m_dbConn.DBDriverType == GalraNo.Data.DatabaseDriver.ORACLE) ||
                (m_dbConn.DBDriverType == GalraNo.Data.DatabaseDriver.ORACLEDataAccess))
                Globals.Instance.DBType = DBUtilities.DatabaseType.Oracle;
            else if (m_dbConn.DBDriverType == GalraNo.Data.DatabaseDriver.MSSQL)
                Globals.Instance.DBType = DBUtilities.DatabaseType.SqlServer;
            else
                Globals.Instance.DBType = DBUtilities.DatabaseType.Unknown;
        }
		#endregion

		#region Assessment Form Event handlers

		private void EditResults_Load(object sender, System.EventArgs e)
		{
			// The order matters: connection first, then panels, then grid set-up, which builds the
			// value lists that PopulateResults needs, then the header, then the results in Edit
			// mode. A failure shows the error and leaves the control partly set up.
			try 
			{
                // Open state connection
                SetConnection();

				// Panels are loaded through the manager only after the connection exists.
				this.m_pnlMgr.GetPanels(false,null,null,null);
				InitializeGrid();
				UpdatePanelData(m_ActivePanel, false);
				if(m_Mode == ResultMode.Edit)
				{
					PopulateResults();
				}

			}
			catch( System.Exception exp )
			{
                ExceptionViewer.ShowException("Failed to initialize result edit window.", exp, false);
			}
		}

		/// <summary>
		/// Handle Find Order button 
		/// </summary>
		private void btnFindOrder_Click(object sender, System.EventArgs e)
		{
			// An existing panel cannot be moved to another order here.
			if ( m_Mode == ResultMode.Edit )
			{
				MessageBox.Show("You can select new order only when adding new panels.", Globals.MessageTitle);
				return;
			}
			try 
			{
				FindOrder	dlg = new FindOrder();
				DialogResult res = dlg.ShowDialog(this);
				if ( res == DialogResult.OK )
				{
					// Pending edits are undone and empty panels from the previous order are
					// removed before the new order replaces them.
					CancelChanges();
					m_OrderSelected = dlg.SelectedOrder;
					// An order without LAB_ID passes -1, which the component query then uses as
					// its system_id filter.
					int nLabID = -1;
					if (m_OrderSelected["LAB_ID"].Length > 0)
					{
						nLabID = Convert.ToInt32(m_OrderSelected["LAB_ID"]);
					}
					// The header is filled first and the collection date is read into the masked
					// box before UpdateGrid, because UpdateGrid saves the box value into each new
					// panel.
					UpdatePanelData(null, false);
					ReadCollectionDate();
					UpdateGrid(nLabID);
				}
			}
			catch( DBConcurrencyException dexp )
			{
				// A concurrency failure here most likely comes from CancelChanges discarding
				// panels of the previous order.
				ExceptionViewer.ShowException("Database error occured while getting order information - possibly while trying to discard panels.", dexp, false);
			}
			catch( System.Exception exp )
			{
				ExceptionViewer.ShowException("Error occured while getting order information.", exp, false);
			}
		}

		/// <summary>
		/// Invoke help
		/// </summary>
		private void btnHelp_Click(object sender, System.EventArgs e)
		{
            // The help page opens with the owner form as its parent.
            Globals.ShowHelp(m_parent, "23914.htm");
		}

		/// <summary>
		/// Clear component guid, component text, unit, range, result (value)
		/// </summary>
		private void btnClear_Click(object sender, System.EventArgs e)
		{
			// Ensure there is an active row
			UltraGridRow row = ultraGrid1.ActiveRow;
			// Nothing happens without an active row.
			if ( row == null )
				return;
			
			// Check if row is group by row
			// We cannot delete, if it is group by row, band row or panel row
			if ( row is UltraGridGroupByRow || row.ParentRow is UltraGridGroupByRow )
			{
				return;
			}

			// Only the component, unit, range, result and flag cells are cleared; the code system,
			// comment and observation cells keep their values.
			if ( MessageBox.Show("Are you sure you want to clear result?", Globals.MessageTitle, MessageBoxButtons.YesNo) == DialogResult.Yes )
			{
				try
				{
					row.Cells[COL_COMP_KEY].Value = "";
					row.Cells[COL_COMP].Value = "";
					row.Cells[COL_UNIT].Value = "";
					row.Cells[COL_RANGE].Value = "";
					row.Cells[COL_RSLT].Value = "";
					row.Cells[COL_FLAG].Value = "";
				}
				catch( System.Exception exp )
				{
					ExceptionViewer.ShowException("Failed to clear lab result.", exp, false);
				}
			}
		}

		/// <summary>
		/// Handle apply button 
		/// </summary>
		private void btnApply_Click(object sender, System.EventArgs e)
		{
			// The sender passed on is not the Commit button, so blank rows are kept in the grid
			// and panels with no live results are not removed on this path.
			btnOK_Click(sender, e);
			m_Dirty = false;
		}

		/// <summary>
		/// Handle ok button 
		/// </summary>
		private void btnOK_Click(object sender, System.EventArgs e)
		{
			try 
			{				
				// if the order info is invalid, don't proceed
				if ( !ValidateOrder() ) 
				{
					// The order check gives no message; for a selected but invalid order,
					// UpdatePanelData is the place that shows one.
					return;
				}

				// An untouched box is allowed, while a partly typed or invalid one stops the
				// commit before any panel is checked.
				if ( maskCollDate.Text != MASK_COLL_DATE_TIME && !maskCollDate.IsValid )
				{
					MessageBox.Show("Collection Date/Time is invalid. Please correct it.", Globals.MessageTitle, MessageBoxButtons.OK);
					maskCollDate.Focus();
					return;
				}
				
				// Each panel check focuses the bad cell and shows its own message before returning
				// false.
				if ( !ValidatePanels() )
				{
					return;
				}

				// Validate result records
				ArrayList arBlankResults = ValidateResultsAndGetBlankRows(sender);
                if (arBlankResults == null)
                {
                    return;
                }

				// Save result
				foreach(object val in m_Panels.Values )
				{
					LabPanel pnl = ( LabPanel )val;

					// If panel cannot be saved directly and must be saved at order commit,
					// then if no tests are changed, don't save it and continue.
					if ( m_Mode == ResultMode.New )
					{
						// In New mode a panel is skipped when all its results are deleted or
						// detached. For example, three results with two deleted and one detached
						// gives 3 == 3, and a panel with no results gives 0 == 0.
						int nResDel = 0;
						int nMaxRes = pnl.Results;
						for( int i = 0; i < nMaxRes; i++)
						{
							LabResult res = pnl[i];
							if ( res.IsDeleted || res.IsDetached )
								nResDel++;
						}
						if ( nResDel == nMaxRes )
						{
							// Only the Commit button removes such a panel from the manager; other
							// callers just skip it.
							if (sender == btnOK)
								m_pnlMgr.RemovePanel( pnl );
							continue;
						}
					}

					// Save the test
					Globals.Instance.BeginTransaction();
					pnl.SavePanel();
					pnl.CommitPanel();
					UpdateWorkflowWithLabResults( m_OrderSelected, pnl );
					Globals.Instance.Commit();
				}
			}
			catch( DBConcurrencyException dexp )
			{
				ExceptionViewer.ShowException("Failed to save lab result information to database. May be panel is deleted.", dexp, false);
			}
			catch( System.Exception exp )
			{
				ExceptionViewer.ShowException("Failed to save lab result information to database.", exp, false);
			}
		}

		/// <summary>
		/// Handle cancel button 
		/// </summary>
		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			try 
			{
				// The prompt appears only after an edit; otherwise changes are cancelled at once.
				if ( m_Dirty )
					if ( MessageBox.Show("Any non-commited changes you made will be discarded. Do you want to cancel?", Globals.MessageTitle, MessageBoxButtons.YesNo) != DialogResult.Yes )
						return;
				CancelChanges();
			}
			catch( DBConcurrencyException dexp )
			{
				ExceptionViewer.ShowException("Failed to cancel updates made to lab results. May be panel is deleted.", dexp, false);
			}
			catch( System.Exception exp )
			{
				ExceptionViewer.ShowException("Failed to cancel updates made to lab results.", exp, false);
			}
		}

		/// <summary>
		/// Handle first button - moves current focus to first panel
		/// </summary>
		private void btnFirst_Click(object sender, System.EventArgs e)
		{
			// An empty grid has nothing to move to.
			if ( ultraGrid1.Rows.Count == 0 )
				return;
			
			UltraGridRow row = ultraGrid1.Rows[0];
			// The first top-level row is a group-by row, so the focus moves to its panel row.
			if ( !row.HasParent() )
				row = row.GetChild(ChildRow.First);

			ultraGrid1.ActiveRow = row;
			// The current column index is kept when the panel row has it, otherwise the panel
			// comment is used; a result-band index of 8 exceeds the six panel cells and falls
			// back.
			if ( ultraGrid1.ActiveCell == null || ultraGrid1.ActiveCell.Column.Index >= row.Cells.Count )
				ultraGrid1.ActiveCell = row.Cells[COL_PANEL_COMMENT];
			else
				ultraGrid1.ActiveCell = row.Cells[ultraGrid1.ActiveCell.Column.Index];
			ultraGrid1.PerformAction(UltraGridAction.EnterEditMode);
		}

		/// <summary>
		/// Handle prev button - moves current focus to prev result
		/// </summary>
		private void btnPrev_Click(object sender, System.EventArgs e)
		{
			// With no active cell, the Component column index of the result band is used.
			int index = ( ultraGrid1.ActiveCell == null ) ?
				ultraGrid1.DisplayLayout.Bands[1].Columns[COL_COMP].Index :
				ultraGrid1.ActiveCell.Column.Index;

			MoveUp( index, ultraGrid1.ActiveRow );
		}
		
		/// <summary>
		/// Handle next button - moves current focus to next result
		/// </summary>
		private void btnNext_Click(object sender, System.EventArgs e)
		{
			// If no panel is added yet, don't move
			if ( ultraGrid1.ActiveRow == null )
			{
				// With no active row, Next behaves like Last.
				btnLast_Click(sender, e);
				return;
			}
            int index = (ultraGrid1.ActiveCell == null) ? ultraGrid1.DisplayLayout.Bands[1].Columns[COL_COMP].Index : ultraGrid1.ActiveCell.Column.Index;
            MoveDown(index, ultraGrid1.ActiveRow);
		}

		/// <summary>
		/// Handle last button - moves current focus to last panel
		/// </summary>
		private void btnLast_Click(object sender, System.EventArgs e)
		{
			if ( ultraGrid1.Rows.Count == 0 )
				return;
			// The last group's last panel row is found, then its last result row when it has one.
			UltraGridRow row = ultraGrid1.Rows[ultraGrid1.Rows.Count - 1];
			if ( !row.HasParent() )
				row = row.GetChild(ChildRow.Last);
			if ( row.HasChild() )
				row = row.GetChild(ChildRow.Last);
			ultraGrid1.ActiveRow = row;
			// With no active cell, editing starts on the Component column.
			if ( ultraGrid1.ActiveCell == null )
				ultraGrid1.ActiveCell = row.Cells[COL_COMP];
			else
				ultraGrid1.ActiveCell = row.Cells[ultraGrid1.ActiveCell.Column.Index];
			ultraGrid1.PerformAction(UltraGridAction.EnterEditMode);
		}

		/// <summary>
		/// Handle delete button 
		/// to delete current row
		/// </summary>
		private void btnDelete_Click(object sender, System.EventArgs e)
		{
			try
			{
				UltraGridRow row = ultraGrid1.ActiveRow;
				// Group-by rows and panel rows are refused below; only result rows can be deleted.
				if ( row == null )
					return;
			
				// Check if row is group and check for row count - 
				// If it is tabs defined row this cannot be done (or) if it is the only row this operation cannot be done
				if ( !row.HasParent() || row.ParentRow.GetType() == typeof(UltraGridGroupByRow) )
				{
					return;
				}
				
				// These three values decide whether the row may go and whether a replacement row
				// is needed.
				bool bIsEmpty = IsBlankRow(row);
				bool bHasPrev = row.HasPrevSibling();
				bool bHasNext = row.HasNextSibling();

				// If it is only blank row, don't let them delete
				if ( bIsEmpty && !bHasPrev && !bHasNext )
				{
					// A panel's only row is kept when it is blank, so the panel always has a row
					// to type into.
					return;
				}
				
				// Ask user confimration
				if ( MessageBox.Show("Are you sure you want to delete result?", Globals.MessageTitle, MessageBoxButtons.YesNo) == DialogResult.No )
				{
					return;
				}

				// If last row, then create another on before delete
				if ( !bHasNext && !bHasPrev )
				{
					// Deleting the only non-blank result first adds a blank row, so the panel
					// keeps one row; the new row becomes the active row.
					AddNewRow(ultraGrid1.DisplayLayout.Bands[0], ultraGrid1.ActiveRow);
				}

				// The panel is found through the row's panel text before the row is removed.
				LabPanel panel = GetPanelFromRow(row);
				LabResult res = (LabResult)row.Tag;

				// Since we are deleting, need to delete comments also
				res.DeleteComments();
				// The result leaves the model before the grid row, and Delete(false) removes the
				// row without a prompt.
				panel.DeleteResult( res );
				row.Delete(false);
                m_Dirty = true;

			}
			catch( System.Exception exp )
			{
				ExceptionViewer.ShowException("Failed to delete result.", exp, false);
			}
		}

		/// <summary>
		/// Handle new button
		/// This function is alligned to get new result on same panel on which user is working currently.
		/// </summary>
		private void btnNew_Click(object sender, System.EventArgs e)
		{
			try
			{
				// Ensure there is an active row
				UltraGridRow row = ultraGrid1.ActiveRow;
				// New results need a row that tells which panel to add to.
				if (row == null)
				{
					MessageBox.Show("You must select the panel to add result to.", Globals.MessageTitle);
					return;
				}

				// Move to last result row of current panel
				while( row.HasParent() )
				{
					// Climbs to the top-level group-by row of the active row, so the new result
					// goes to the same panel.
					row = row.ParentRow;
				}

				// The group's last panel row, then that panel's last result row, becomes the
				// active row.
				ultraGrid1.ActiveRow = row.GetChild(ChildRow.Last).GetChild(ChildRow.Last);
				// An empty last row is reused for typing instead of adding another.
				if ( ultraGrid1.ActiveRow.Cells[COL_COMP].Text.Length == 0 )
				{
					ultraGrid1.Focus();
					ultraGrid1.ActiveCell = ultraGrid1.ActiveRow.Cells[1];
					ultraGrid1.PerformAction(UltraGridAction.EnterEditMode);
				}
				else // Add blank row, if last result has valid text
				{
					AddNewRow(ultraGrid1.DisplayLayout.Bands[0], ultraGrid1.ActiveRow);
                    m_Dirty = true;
				}
			}
			catch( System.Exception exp )
			{
				ExceptionViewer.ShowException("Failed to add new result.", exp, false);
			}
		}

		/// <summary>
		/// Date selection handler
		/// </summary>
		private void CollectionDateChanged(object sender, System.EventArgs e)
		{	
			// The picker's full value, time part included, replaces the masked box text.
			m_Dirty = true;
			maskCollDate.Text = dtCollection.Value.ToString(Globals.GUI_DATETIME_FORMAT);
		}

		private void dtCollection_CloseUp(object sender, System.EventArgs e)
		{
			// CloseUp repeats the copy so choosing the same value again still fills the box.
			CollectionDateChanged(sender, e);
		}

		/// <summary>
		/// Update panel in LabPanel
		/// </summary>
		private void ultraGrid1_AfterCellUpdate(object sender, Infragistics.Win.UltraWinGrid.CellEventArgs e)
		{
			// Check whether the update is on panel (group by row) tag or result (band 0) row tag
			UltraGridRow row = e.Cell.Row;
			// Group-by rows carry no tag and are ignored.
			if ( row.Tag == null )
				return;

			// Panel rows are tagged with LabPanel and result rows with LabResult, so the tag type
			// picks the branch.
			if ( row.Tag is LabPanel )
			{
				LabPanel panel = (LabPanel)row.Tag;
				if ( e.Cell.Column.Key == COL_PANEL_COMMENT )
				{
					// The comment is stored without marking the control dirty.
					panel["COMMENTS"] = e.Cell.Text;
				}
				else if ( e.Cell.Column.Key == COL_COLL_DATE || e.Cell.Column.Key == COL_COLL_TIME )
				{
					m_Dirty = true;
					// Both collection fields get the combined value, or both are cleared when
					// either cell is empty.
					string collDateTime = GetCollDateTime(row);
					if ( collDateTime.Length > 0 )
					{
						panel["COLLDATE"] = collDateTime;
						panel["DATE_TIME_REGIS"] = collDateTime;
					}
					else
					{
						panel["COLLDATE"] = "";
						panel["DATE_TIME_REGIS"] = "";
					}
				}
				else if ( e.Cell.Column.Key == COL_RSLT_STATUS )
				{
					m_Dirty = true;
					// Only the first character of the chosen item is kept, such as "C" from "C\t-
					// Corrected".
					string status = e.Cell.Value.ToString(); // P(Preliminary), .., A(Partial), C(Corrected)
					panel["ORDER_RESULT_STAT"] = status.Substring(0,1);
				}
			}
			else
			{
				// Each result column is written to its own field on the result tagged to the row.
				LabResult res = (LabResult)row.Tag;
				if ( res != null )
				{
					switch( e.Cell.Column.Key )
					{
					case COL_COMP_KEY:
					case COL_CODE_SYS:
					case COL_COMP:
						{
							// If all the three is empty, then just skip
							String pcd = String.Format("{0}^{1}^{2}", row.Cells[COL_COMP_KEY].Text.Trim(), row.Cells[COL_COMP].Text.Trim(), row.Cells[COL_CODE_SYS].Text.Trim());
							// PROCEDURE is "key^name^codesystem", the form PopulateResults splits;
							// when all three cells are empty the text is "^^" and PROCEDURE keeps
							// its old value.
							if ( pcd == "^^" )
								break;
							if ( e.Cell.Column.Key == COL_COMP )
							{
								// save field indepdent of procedure so when building lab results sheet
								// just this field can be retrieved instead of parsing each proc field
								res["RSLT_DESC"] = e.Cell.Text.Trim();
							}
							res["PROCEDURE"] = pcd; 
							m_Dirty = true;
						}
						break;
					case COL_UNIT:
						res["UNITS"] = e.Cell.Text;
						m_Dirty = true;
						break;
					case COL_RANGE:
						res["RANGE"] = e.Cell.Text;
						m_Dirty = true;
						break;
					case COL_RSLT:
						// Set result
						res["RESULT"] = e.Cell.Text;
						m_Dirty = true;
						break;
					case COL_FLAG:
						// Save only the flag part not the name 
						char[]	chArr = e.Cell.Value.ToString().ToCharArray();
						String str = "";
						for( int i = 0; i < chArr.Length; i++ )
						{
							if ( chArr[i] == ' ' || chArr[i] == '\t' )
								break;
							str += chArr[i];
						}
						m_Dirty = true;
						res["FLAGS"] = str;
						break;
					case COL_RSLT_COMMENT:
						// Set result comment
						res["COMMENTS"] = e.Cell.Text;
						m_Dirty = true;
						break;
					case COL_OBS_DATE:
					case COL_OBS_TIME:
						// Observation date & time are optional
						string obsDateTime = this.GetObsDateTime( row );
						if ( obsDateTime.Length > 0 )
						{
							res["OBS_DATE_TIME"] = obsDateTime;
							m_Dirty = true;
						}
						else
						{
							res["OBS_DATE_TIME"] = "";
							m_Dirty = true;
						}
						break;
					}
				}
			}
		}

		/// <summary>
		/// On cell activate make row active row, if sender is flag (-:droppedown:-) automatically
		/// and if sender is obs date time (-seltext:-)
		/// </summary>
		private void ultraGrid1_AfterCellActivate(object sender, System.EventArgs e)
		{
			// Keeps the active row in step with the newly active cell.
			ultraGrid1.ActiveRow = ultraGrid1.ActiveCell.Row;

			// To make sure, flag combo box is dropped down, everytime user selects flag
			if ( ultraGrid1.ActiveCell.Column.Key == COL_FLAG )
			{
				// Opens the flag list as soon as the cell is entered.
				ultraGrid1.PerformAction(UltraGridAction.ToggleDropdown);
			}
			else if ( ultraGrid1.ActiveCell.Column.Key == COL_OBS_DATE )
			{
				// To make sure text part is selected and not text + mask part
				object val = ultraGrid1.ActiveCell.Value;
				// The value and text are saved before the dropdown is toggled, so they can be put
				// back with only the typed text selected, not the mask.
				string str = ultraGrid1.ActiveCell.Text;
				ultraGrid1.PerformAction(UltraGridAction.ToggleDropdown);
				// Painting is frozen while the value is restored and unfrozen right after.
				LockWindowUpdate(ultraGrid1.Handle);
				ultraGrid1.ActiveCell.Value = val;
				ultraGrid1.ActiveCell.SelText = str;
				LockWindowUpdate(IntPtr.Zero);
			}
		}

		/// <summary>
		/// Register key-down events
		/// </summary>
		private void ultraGrid1_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			try 
			{
				// This ensures the any panel is added - otherwise this whole key operation is a wasted effort
				int activeIndex = -1;
				// Key handling needs an active row.
				if ( ultraGrid1.ActiveRow == null )
					return;
				// Represents current active panel row - for all operations the focus shift should be based on this
				UltraGridRow activeRow = ultraGrid1.ActiveRow;
				// activeIndex stays -1 when no cell is active; Up, Down and Delete act on that.
				if ( ultraGrid1.ActiveCell != null )
					activeIndex = ultraGrid1.ActiveCell.Column.Index;

				UltraGridBand mstrBand = ultraGrid1.DisplayLayout.Bands[0];
				switch( e.KeyCode )
				{
					case Keys.Tab:
                    {
                        // Group-by rows keep the default Tab behaviour.
                        if (activeRow is UltraGridGroupByRow)
                            break;
                        // Tab from Obs.Time, the last column of the last result of a panel, jumps
                        // to the next group's panel comment. Shift+Tab, or a result that has a
                        // next sibling, keeps the default move.
                        if (ultraGrid1.ActiveCell != null && ultraGrid1.ActiveCell.Column.Key == COL_OBS_TIME)
                        {
                            if ((Control.ModifierKeys & Keys.Shift) == Keys.Shift)
                                break;
                            else if (activeRow.HasNextSibling())
                                break;
                            else
                            {
                                // The result's ParentRow.ParentRow is its group-by row, whose next
                                // sibling is the next group.
                                UltraGridRow nextRow = activeRow.ParentRow.ParentRow.GetSibling(SiblingRow.Next);
                                if (nextRow == null)
                                    break;
                                // AllowAddNew is set to No while the next group is expanded and
                                // entered, then restored.
                                AllowAddNew value = ultraGrid1.DisplayLayout.Override.AllowAddNew;
                                ultraGrid1.DisplayLayout.Override.AllowAddNew = AllowAddNew.No;
                                if (!nextRow.Expanded)
                                    nextRow.ExpandAll();
                                ultraGrid1.ActiveRow = nextRow.GetChild(ChildRow.First);
                                ultraGrid1.ActiveCell = ultraGrid1.ActiveRow.Cells[COL_PANEL_COMMENT];
                                ultraGrid1.PerformAction(UltraGridAction.EnterEditMode);
                                ultraGrid1.Focus();
                                // The key is marked handled so the grid does not move the focus
                                // again.
                                e.Handled = true;
                                ultraGrid1.DisplayLayout.Override.AllowAddNew = value;
                            }
                        }
                        else if (ultraGrid1.ActiveCell != null && ultraGrid1.ActiveCell.Column.Key == COL_PANEL_COMMENT)
                        {
                            // Shift+Tab from a panel comment expands the previous group when it is
                            // collapsed, so the default move can land inside it.
                            if ((Control.ModifierKeys & Keys.Shift) != Keys.Shift)
                                break;
                            else if (!activeRow.ParentRow.HasPrevSibling())
                                break;
                            UltraGridRow prevRow = activeRow.ParentRow.GetSibling(SiblingRow.Previous);
                            if (prevRow.Expanded)
                                break;
                            prevRow.ExpandAll();
                        }
                        break;
                    }
					case Keys.Return:
					{
						// Return adds a row only from the last result row of a panel, and only
						// when its component is filled.
						if ( activeRow is UltraGridGroupByRow )
						{
							return;
						}

						if ( activeRow.ParentRow.GetType() == typeof(UltraGridGroupByRow) )
						{
							return;
						}

						if ( activeRow.HasNextSibling() )
						{
							return;
						}

						// If the user has not selected any thing, don't create another row
						if ( ultraGrid1.ActiveRow.Cells[COL_COMP].Text.Length <= 0 )
						{
							break;
						}

						// The typed text is written back to the cell before the new row is added.
						String actTxt = ultraGrid1.ActiveCell.Text;
						String actKey = ultraGrid1.ActiveCell.Column.Key;

						// Need to set value for date & time; otherwise their default value gets set
						// Weird thing about ultragrid editor text bos.
                        if (actKey == COL_OBS_DATE || actKey == COL_OBS_TIME)
                        {
                            // An empty mask counts as no value; text that DateTime.Parse rejects
                            // stops here without adding a row.
                            if (actKey == COL_OBS_DATE && actTxt == MASK_DATE)
                                actTxt = "";
                            else if (actTxt == MASK_TIME)
                                actTxt = "";
                            try
                            {
                                if (actTxt.Length > 0)
                                {
                                    DateTime.Parse(actTxt);
                                    ultraGrid1.ActiveCell.Value = actTxt;
                                }
                            }
                            catch
                            {
                                break;
                            }
                        }
                        else
                            ultraGrid1.ActiveCell.Value = actTxt;
						

						// Add new row & send key focus to the check box
						AddNewRow(mstrBand, activeRow);
						e.Handled = true;
						break;
					}
					case Keys.Up:
					{
						// With the flag list or the date calendar open, Up stays inside the
						// dropdown.
						if ( activeIndex != -1 )
						{
							// For flag & Obs Date, if dropdown is visible, do not shift cell
							if ( ultraGrid1.ActiveCell.Column.Key == COL_FLAG )
							{
								if ( ultraGrid1.ActiveCell.Column.ValueList.IsDroppedDown )
										return;
							}
							else if ( ultraGrid1.ActiveCell.Column.Key == COL_OBS_DATE )
							{
								if ( ultraGrid1.ActiveCell.Column.Editor.IsDroppedDown )
									return;
							}

							MoveUp(activeIndex, activeRow);
							e.Handled = true;
						}
						break;
					}
					case Keys.Down:
					{
						if ( activeIndex != -1 )
						{
							// For flag & obs date, if dropdown is visible, do not shift cell
							if ( ultraGrid1.ActiveCell.Column.Key == COL_FLAG )
							{
								// Alt+Down is left to the grid so the flag list or the calendar
								// can open.
								if ( ( Control.ModifierKeys & Keys.Alt ) == Keys.Alt )
									return;
								if ( ultraGrid1.ActiveCell.Column.ValueList.IsDroppedDown )
										return;
							}
							else if ( ultraGrid1.ActiveCell.Column.Key == COL_OBS_DATE )
							{
								if ( ( Control.ModifierKeys & Keys.Alt ) == Keys.Alt )
									return;
								if ( ultraGrid1.ActiveCell.Column.Editor.IsDroppedDown )
									return;
							}
							MoveDown(activeIndex, activeRow);
							e.Handled = true;
						}
						break;
					}
					case Keys.Right:
					{
						// Right is left to the grid's default handling.
						return;
					}
					case Keys.Delete:
					{
						// Delete removes the row only when no cell is active; otherwise it edits
						// the cell text.
						if ( activeIndex == -1 )
						{
							btnDelete_Click(sender, e);
							e.Handled = true;
						}
						break;
					}
				}
			}
			catch( System.Exception exp )
			{
				ExceptionViewer.ShowException("Failed to process keyboard input", exp, false);
			}
		}
		/// <summary>
		/// Event to prevent from default behavior - display prompt to users
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void ultraGrid1_BeforeRowsDeleted(object sender, Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs e)
		{
			// No prompt in further
			e.DisplayPromptMsg = false;
		}
		/// <summary>
		/// Register F1 to invoke help.
		/// </summary>
		private void Help_Clicked(object sender, System.Windows.Forms.HelpEventArgs hlpevent)
		{
			// F1 shows the same help as the help button, and Handled stops the event from reaching
			// the parent.
			btnHelp_Click(sender, hlpevent);
			hlpevent.Handled = true;
		}
		#endregion
	}
}
