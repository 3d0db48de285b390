/*
 * A modal dialog for searching lab orders by order, patient, provider and status fields, listing
 * the matches and turning the chosen row into an Order. The Find button, or Enter in any filter
 * control, calls PopulateOrders, which runs the parameterized command from GetSearchCommand and
 * adds one ListViewItem per row. Selecting a row copies its values back into the filter fields.
 * OK, a double-click or Enter in the list calls btnOK_Click, which reads the row's subitems by
 * fixed index into Person, Provider, Order and Encounter objects and closes with DialogResult.OK,
 * after which callers read SelectedOrder. The subitem indexes written in PopulateOrders and read
 * in OrderSelectionChanged and btnOK_Click must stay in step with the column order set in
 * InitializeComponent.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Controls;

namespace GalraNo.Interfaces.LabResultsEntry
{
	#region Find Order form

	/// <summary>
	/// The caller shows this form as a dialog and, when it returns OK, reads SelectedOrder; every
	/// other member is private and driven by control events.
	/// </summary>
	public class FindOrder : System.Windows.Forms.Form
	{
        private System.Windows.Forms.Button btnClear;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.ColumnHeader colDesc;
        private System.Windows.Forms.ColumnHeader colProvider;
        private System.Windows.Forms.ColumnHeader colPersonNum;
        private System.Windows.Forms.ColumnHeader colLName;
        private System.Windows.Forms.ColumnHeader colSSN;
        private System.Windows.Forms.ColumnHeader colBirthDate;
        private System.Windows.Forms.ColumnHeader colPhone;
        private System.Windows.Forms.ColumnHeader colFName;
        private System.Windows.Forms.ColumnHeader colMI;
        /// <summary>
        /// Its 30 columns, in the order added in InitializeComponent, match the 30 text slots (Text
        /// plus SubItems[1..29]) that PopulateOrders fills for each row.
        /// </summary>
        private System.Windows.Forms.ListView lvOrders;
		private System.Windows.Forms.Label lblLine1;
        private System.Windows.Forms.Label lblOrderNum;
        private System.Windows.Forms.Label lblTestDesc;
		private System.Windows.Forms.Label lblOrderDate;
        private System.Windows.Forms.TextBox tbPatLName;
        private System.Windows.Forms.TextBox tbPatMI;
        private System.Windows.Forms.TextBox tbPatFName;
        private System.Windows.Forms.TextBox tbPrvLName;
        private System.Windows.Forms.TextBox tbPrvMI;
        private System.Windows.Forms.TextBox tbPrvFName;
        private System.Windows.Forms.Label lblPatient;
        private System.Windows.Forms.Label lblPatMI;
        private System.Windows.Forms.Label lblPatFName;
        private System.Windows.Forms.Label lblPatLName;
        private System.Windows.Forms.Label lblProvider;
        private System.Windows.Forms.TextBox tbOrderNum;		
		private System.Windows.Forms.Label lblPersonNum;
		private System.Windows.Forms.Label lblSSN;
		private System.Windows.Forms.TextBox tbPersonNum;
		private System.Windows.Forms.Label lblBirthDate;
        private System.Windows.Forms.Button btnFind;
        private System.Windows.Forms.DateTimePicker dtOrderDate;
        private System.Windows.Forms.DateTimePicker dtBirthDate;
        private System.Windows.Forms.TextBox tbOrderDesc;
        private System.Windows.Forms.ColumnHeader colLabName;
        private System.Windows.Forms.ColumnHeader colEnterprise;
		private System.Windows.Forms.ColumnHeader colPractice;
        private System.Windows.Forms.ColumnHeader colPersonID;
		private System.Windows.Forms.ColumnHeader colProviderID;
		private System.Windows.Forms.ColumnHeader colSex;
		private System.Windows.Forms.ColumnHeader colLabID;
		private System.Windows.Forms.ColumnHeader colPrvLastName;
		private System.Windows.Forms.ColumnHeader colPrvFirstName;
		private System.Windows.Forms.ColumnHeader colPrvMiddleName;
        private System.Windows.Forms.ColumnHeader colOrderNum;
        private System.Windows.Forms.ColumnHeader colDate;
        private System.Windows.Forms.ColumnHeader colOrderID;
        private System.Windows.Forms.ColumnHeader colCreateDate;
        private System.Windows.Forms.ColumnHeader colCreatedBy;
        private System.Windows.Forms.ColumnHeader colTestLoc;
		private GalraNo.Interfaces.Controls.MaskEdit tbOrderDate;
		private GalraNo.Interfaces.Controls.MaskEdit tbBirthDate;
		private GalraNo.Interfaces.Controls.MaskEdit tbSSN;
		/// <summary>
		/// Holds the SSN box text as it stands right after InitializeComponent. tbSSN_Leave treats
		/// text equal to it as an untouched, and so acceptable, field.
		/// </summary>
		private readonly string m_BlankSSN;
		/// <summary>
		/// Captured from tbOrderDate but also used by tbBirthDate_Leave; both boxes use the same
		/// "##/##/####" mask.
		/// </summary>
		private readonly string m_BlankDate;
		private Label label1;
        /// <summary>
        /// Stays null until btnOK_Click runs without an exception; the SelectedOrder property
        /// returns it.
        /// </summary>
        private Order m_SelectedOrder;
	    private Label lblTestStatus;
	    private ComboBox cbOrderStatus;
	    private ComboBox cbTestStatus;
	    private ColumnHeader colTestStatus;
	    private ColumnHeader colNgStatus;
        private ToolTip toolTip1;
        /// <summary>
        /// Holds per-control error messages set by the Leave handlers; btnFind_Click reads them to
        /// block a search.
        /// </summary>
        private ErrorProvider errorProvider1;
        private ColumnHeader actionCode;
        private ColumnHeader clinicalInfo;
        private ColumnHeader encID;
        private System.ComponentModel.IContainer components;

		/// <summary>
		/// The blank texts have to be captured after InitializeComponent, because the masked
		/// controls do not exist before it runs.
		/// </summary>
		public FindOrder()
        {
			InitializeComponent();

            m_BlankSSN = tbSSN.Text;
            m_BlankDate = tbOrderDate.Text;
		}

		/// <summary>
		/// Releases the components container, which owns toolTip1 and errorProvider1, before the
		/// base form disposes its controls.
		/// </summary>
		protected override void Dispose( bool disposing )
        {
			if (disposing && components != null)
            {
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		#region InitializeComponent

		/// <summary>
		/// Texts, sizes, positions and the combo box items come from the form's resource file
		/// through ApplyResources and GetString. All event handlers used by the form are also wired
		/// here.
		/// </summary>
		private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FindOrder));
            this.lvOrders = new System.Windows.Forms.ListView();
            this.colOrderNum = new System.Windows.Forms.ColumnHeader();
            this.colLabName = new System.Windows.Forms.ColumnHeader();
            this.colDate = new System.Windows.Forms.ColumnHeader();
            this.colDesc = new System.Windows.Forms.ColumnHeader();
            this.colProvider = new System.Windows.Forms.ColumnHeader();
            this.colPersonNum = new System.Windows.Forms.ColumnHeader();
            this.colLName = new System.Windows.Forms.ColumnHeader();
            this.colFName = new System.Windows.Forms.ColumnHeader();
            this.colMI = new System.Windows.Forms.ColumnHeader();
            this.colSSN = new System.Windows.Forms.ColumnHeader();
            this.colBirthDate = new System.Windows.Forms.ColumnHeader();
            this.colPhone = new System.Windows.Forms.ColumnHeader();
            this.colPractice = new System.Windows.Forms.ColumnHeader();
            this.colOrderID = new System.Windows.Forms.ColumnHeader();
            this.colEnterprise = new System.Windows.Forms.ColumnHeader();
            this.colLabID = new System.Windows.Forms.ColumnHeader();
            this.colPersonID = new System.Windows.Forms.ColumnHeader();
            this.colSex = new System.Windows.Forms.ColumnHeader();
            this.colProviderID = new System.Windows.Forms.ColumnHeader();
            this.colPrvLastName = new System.Windows.Forms.ColumnHeader();
            this.colPrvFirstName = new System.Windows.Forms.ColumnHeader();
            this.colPrvMiddleName = new System.Windows.Forms.ColumnHeader();
            this.colCreateDate = new System.Windows.Forms.ColumnHeader();
            this.colCreatedBy = new System.Windows.Forms.ColumnHeader();
            this.colTestLoc = new System.Windows.Forms.ColumnHeader();
            this.colTestStatus = new System.Windows.Forms.ColumnHeader();
            this.colNgStatus = new System.Windows.Forms.ColumnHeader();
            this.actionCode = new System.Windows.Forms.ColumnHeader();
            this.clinicalInfo = new System.Windows.Forms.ColumnHeader();
            this.encID = new System.Windows.Forms.ColumnHeader();
            this.btnClear = new System.Windows.Forms.Button();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.lblLine1 = new System.Windows.Forms.Label();
            this.lblOrderNum = new System.Windows.Forms.Label();
            this.lblPersonNum = new System.Windows.Forms.Label();
            this.lblOrderDate = new System.Windows.Forms.Label();
            this.lblTestDesc = new System.Windows.Forms.Label();
            this.tbPatLName = new System.Windows.Forms.TextBox();
            this.tbPatMI = new System.Windows.Forms.TextBox();
            this.tbPatFName = new System.Windows.Forms.TextBox();
            this.tbPrvLName = new System.Windows.Forms.TextBox();
            this.tbPrvMI = new System.Windows.Forms.TextBox();
            this.tbPrvFName = new System.Windows.Forms.TextBox();
            this.lblPatient = new System.Windows.Forms.Label();
            this.lblPatMI = new System.Windows.Forms.Label();
            this.lblPatFName = new System.Windows.Forms.Label();
            this.lblPatLName = new System.Windows.Forms.Label();
            this.lblProvider = new System.Windows.Forms.Label();
            this.tbOrderNum = new System.Windows.Forms.TextBox();
            this.tbOrderDesc = new System.Windows.Forms.TextBox();
            this.lblSSN = new System.Windows.Forms.Label();
            this.tbPersonNum = new System.Windows.Forms.TextBox();
            this.lblBirthDate = new System.Windows.Forms.Label();
            this.btnFind = new System.Windows.Forms.Button();
            this.dtOrderDate = new System.Windows.Forms.DateTimePicker();
            this.dtBirthDate = new System.Windows.Forms.DateTimePicker();
            this.tbOrderDate = new GalraNo.Interfaces.Controls.MaskEdit();
            this.tbBirthDate = new GalraNo.Interfaces.Controls.MaskEdit();
            this.tbSSN = new GalraNo.Interfaces.Controls.MaskEdit();
            this.label1 = new System.Windows.Forms.Label();
            this.lblTestStatus = new System.Windows.Forms.Label();
            this.cbOrderStatus = new System.Windows.Forms.ComboBox();
            this.cbTestStatus = new System.Windows.Forms.ComboBox();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.errorProvider1 = new System.Windows.Forms.ErrorProvider(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).BeginInit();
            this.SuspendLayout();
            // 
            // lvOrders
            // 
            resources.ApplyResources(this.lvOrders, "lvOrders");
            this.lvOrders.BackColor = System.Drawing.Color.White;
            this.lvOrders.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lvOrders.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.colOrderNum,
            this.colLabName,
            this.colDate,
            this.colDesc,
            this.colProvider,
            this.colPersonNum,
            this.colLName,
            this.colFName,
            this.colMI,
            this.colSSN,
            this.colBirthDate,
            this.colPhone,
            this.colPractice,
            this.colOrderID,
            this.colEnterprise,
            this.colLabID,
            this.colPersonID,
            this.colSex,
            this.colProviderID,
            this.colPrvLastName,
            this.colPrvFirstName,
            this.colPrvMiddleName,
            this.colCreateDate,
            this.colCreatedBy,
            this.colTestLoc,
            this.colTestStatus,
            this.colNgStatus,
            this.actionCode,
            this.clinicalInfo,
            this.encID});
            this.lvOrders.FullRowSelect = true;
            this.lvOrders.GridLines = true;
            this.lvOrders.HideSelection = false;
            this.lvOrders.MultiSelect = false;
            this.lvOrders.Name = "lvOrders";
            this.lvOrders.UseCompatibleStateImageBehavior = false;
            this.lvOrders.View = System.Windows.Forms.View.Details;
            this.lvOrders.SelectedIndexChanged += new System.EventHandler(this.OrderSelectionChanged);
            this.lvOrders.DoubleClick += new System.EventHandler(this.lvOrders_DoubleClick);
            this.lvOrders.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.lvOrders_ColumnClick);
            this.lvOrders.KeyDown += new System.Windows.Forms.KeyEventHandler(this.lvOrders_KeyDown);
            // 
            // colOrderNum
            // 
            resources.ApplyResources(this.colOrderNum, "colOrderNum");
            // 
            // colLabName
            // 
            resources.ApplyResources(this.colLabName, "colLabName");
            // 
            // colDate
            // 
            resources.ApplyResources(this.colDate, "colDate");
            // 
            // colDesc
            // 
            resources.ApplyResources(this.colDesc, "colDesc");
            // 
            // colProvider
            // 
            resources.ApplyResources(this.colProvider, "colProvider");
            // 
            // colPersonNum
            // 
            resources.ApplyResources(this.colPersonNum, "colPersonNum");
            // 
            // colLName
            // 
            resources.ApplyResources(this.colLName, "colLName");
            // 
            // colFName
            // 
            resources.ApplyResources(this.colFName, "colFName");
            // 
            // colMI
            // 
            resources.ApplyResources(this.colMI, "colMI");
            // 
            // colSSN
            // 
            resources.ApplyResources(this.colSSN, "colSSN");
            // 
            // colBirthDate
            // 
            resources.ApplyResources(this.colBirthDate, "colBirthDate");
            // 
            // colPhone
            // 
            resources.ApplyResources(this.colPhone, "colPhone");
            // 
            // colPractice
            // 
            resources.ApplyResources(this.colPractice, "colPractice");
            // 
            // colOrderID
            // 
            resources.ApplyResources(this.colOrderID, "colOrderID");
            // 
            // colEnterprise
            // 
            resources.ApplyResources(this.colEnterprise, "colEnterprise");
            // 
            // colLabID
            // 
            resources.ApplyResources(this.colLabID, "colLabID");
            // 
            // colPersonID
            // 
            resources.ApplyResources(this.colPersonID, "colPersonID");
            // 
            // colSex
            // 
            resources.ApplyResources(this.colSex, "colSex");
            // 
            // colProviderID
            // 
            resources.ApplyResources(this.colProviderID, "colProviderID");
            // 
            // colPrvLastName
            // 
            resources.ApplyResources(this.colPrvLastName, "colPrvLastName");
            // 
            // colPrvFirstName
            // 
            resources.ApplyResources(this.colPrvFirstName, "colPrvFirstName");
            // 
            // colPrvMiddleName
            // 
            resources.ApplyResources(this.colPrvMiddleName, "colPrvMiddleName");
            // 
            // colCreateDate
            // 
            resources.ApplyResources(this.colCreateDate, "colCreateDate");
            // 
            // colCreatedBy
            // 
            resources.ApplyResources(this.colCreatedBy, "colCreatedBy");
            // 
            // colTestLoc
            // 
            resources.ApplyResources(this.colTestLoc, "colTestLoc");
            // 
            // colTestStatus
            // 
            resources.ApplyResources(this.colTestStatus, "colTestStatus");
            // 
            // colNgStatus
            // 
            resources.ApplyResources(this.colNgStatus, "colNgStatus");
            // 
            // actionCode
            // 
            resources.ApplyResources(this.actionCode, "actionCode");
            // 
            // clinicalInfo
            // 
            resources.ApplyResources(this.clinicalInfo, "clinicalInfo");
            // 
            // encID
            // 
            resources.ApplyResources(this.encID, "encID");
            // 
            // btnClear
            // 
            resources.ApplyResources(this.btnClear, "btnClear");
            this.btnClear.BackColor = System.Drawing.Color.White;
            this.btnClear.Cursor = System.Windows.Forms.Cursors.Hand;
            this.btnClear.Name = "btnClear";
            this.toolTip1.SetToolTip(this.btnClear, resources.GetString("btnClear.ToolTip"));
            this.btnClear.UseVisualStyleBackColor = false;
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // btnOK
            // 
            resources.ApplyResources(this.btnOK, "btnOK");
            this.btnOK.BackColor = System.Drawing.Color.White;
            this.btnOK.Cursor = System.Windows.Forms.Cursors.Hand;
            this.btnOK.Name = "btnOK";
            this.toolTip1.SetToolTip(this.btnOK, resources.GetString("btnOK.ToolTip"));
            this.btnOK.UseVisualStyleBackColor = false;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.BackColor = System.Drawing.Color.White;
            this.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand;
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Name = "btnCancel";
            this.toolTip1.SetToolTip(this.btnCancel, resources.GetString("btnCancel.ToolTip"));
            this.btnCancel.UseVisualStyleBackColor = false;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // lblLine1
            // 
            resources.ApplyResources(this.lblLine1, "lblLine1");
            this.lblLine1.BackColor = System.Drawing.SystemColors.ControlText;
            this.lblLine1.Name = "lblLine1";
            // 
            // lblOrderNum
            // 
            resources.ApplyResources(this.lblOrderNum, "lblOrderNum");
            this.lblOrderNum.Name = "lblOrderNum";
            // 
            // lblPersonNum
            // 
            resources.ApplyResources(this.lblPersonNum, "lblPersonNum");
            this.lblPersonNum.Name = "lblPersonNum";
            // 
            // lblOrderDate
            // 
            resources.ApplyResources(this.lblOrderDate, "lblOrderDate");
            this.lblOrderDate.Name = "lblOrderDate";
            // 
            // lblTestDesc
            // 
            resources.ApplyResources(this.lblTestDesc, "lblTestDesc");
            this.lblTestDesc.Name = "lblTestDesc";
            // 
            // tbPatLName
            // 
            this.tbPatLName.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.tbPatLName, "tbPatLName");
            this.tbPatLName.Name = "tbPatLName";
            this.tbPatLName.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fltrCtrls_KeyDown);
            // 
            // tbPatMI
            // 
            resources.ApplyResources(this.tbPatMI, "tbPatMI");
            this.tbPatMI.BackColor = System.Drawing.Color.White;
            this.tbPatMI.Name = "tbPatMI";
            this.tbPatMI.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fltrCtrls_KeyDown);
            // 
            // tbPatFName
            // 
            this.tbPatFName.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.tbPatFName, "tbPatFName");
            this.tbPatFName.Name = "tbPatFName";
            this.tbPatFName.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fltrCtrls_KeyDown);
            // 
            // tbPrvLName
            // 
            this.tbPrvLName.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.tbPrvLName, "tbPrvLName");
            this.tbPrvLName.Name = "tbPrvLName";
            this.tbPrvLName.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fltrCtrls_KeyDown);
            // 
            // tbPrvMI
            // 
            resources.ApplyResources(this.tbPrvMI, "tbPrvMI");
            this.tbPrvMI.BackColor = System.Drawing.Color.White;
            this.tbPrvMI.Name = "tbPrvMI";
            this.tbPrvMI.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fltrCtrls_KeyDown);
            // 
            // tbPrvFName
            // 
            this.tbPrvFName.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.tbPrvFName, "tbPrvFName");
            this.tbPrvFName.Name = "tbPrvFName";
            this.tbPrvFName.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fltrCtrls_KeyDown);
            // 
            // lblPatient
            // 
            this.lblPatient.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lblPatient, "lblPatient");
            this.lblPatient.Name = "lblPatient";
            // 
            // lblPatMI
            // 
            resources.ApplyResources(this.lblPatMI, "lblPatMI");
            this.lblPatMI.Name = "lblPatMI";
            // 
            // lblPatFName
            // 
            resources.ApplyResources(this.lblPatFName, "lblPatFName");
            this.lblPatFName.Name = "lblPatFName";
            // 
            // lblPatLName
            // 
            resources.ApplyResources(this.lblPatLName, "lblPatLName");
            this.lblPatLName.Name = "lblPatLName";
            // 
            // lblProvider
            // 
            this.lblProvider.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lblProvider, "lblProvider");
            this.lblProvider.Name = "lblProvider";
            // 
            // tbOrderNum
            // 
            this.tbOrderNum.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.tbOrderNum, "tbOrderNum");
            this.tbOrderNum.Name = "tbOrderNum";
            this.tbOrderNum.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fltrCtrls_KeyDown);
            // 
            // tbOrderDesc
            // 
            this.tbOrderDesc.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.tbOrderDesc, "tbOrderDesc");
            this.tbOrderDesc.Name = "tbOrderDesc";
            this.tbOrderDesc.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fltrCtrls_KeyDown);
            // 
            // lblSSN
            // 
            resources.ApplyResources(this.lblSSN, "lblSSN");
            this.lblSSN.Name = "lblSSN";
            // 
            // tbPersonNum
            // 
            this.tbPersonNum.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.tbPersonNum, "tbPersonNum");
            this.tbPersonNum.Name = "tbPersonNum";
            this.tbPersonNum.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fltrCtrls_KeyDown);
            // 
            // lblBirthDate
            // 
            resources.ApplyResources(this.lblBirthDate, "lblBirthDate");
            this.lblBirthDate.Name = "lblBirthDate";
            // 
            // btnFind
            // 
            resources.ApplyResources(this.btnFind, "btnFind");
            this.btnFind.BackColor = System.Drawing.Color.White;
            this.btnFind.Cursor = System.Windows.Forms.Cursors.Hand;
            this.btnFind.Name = "btnFind";
            this.toolTip1.SetToolTip(this.btnFind, resources.GetString("btnFind.ToolTip"));
            this.btnFind.UseVisualStyleBackColor = false;
            this.btnFind.Click += new System.EventHandler(this.btnFind_Click);
            // 
            // dtOrderDate
            // 
            this.dtOrderDate.CalendarMonthBackground = System.Drawing.Color.LightSteelBlue;
            this.dtOrderDate.CalendarTitleBackColor = System.Drawing.Color.AliceBlue;
            this.dtOrderDate.CalendarTitleForeColor = System.Drawing.SystemColors.ControlText;
            this.dtOrderDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            resources.ApplyResources(this.dtOrderDate, "dtOrderDate");
            this.dtOrderDate.Name = "dtOrderDate";
            this.dtOrderDate.TabStop = false;
            this.dtOrderDate.ValueChanged += new System.EventHandler(this.DateChanged);
            this.dtOrderDate.CloseUp += new System.EventHandler(this.dtOrderDate_CloseUp);
            this.dtOrderDate.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fltrCtrls_KeyDown);
            // 
            // dtBirthDate
            // 
            this.dtBirthDate.CalendarMonthBackground = System.Drawing.Color.LightSteelBlue;
            this.dtBirthDate.CalendarTitleBackColor = System.Drawing.Color.AliceBlue;
            this.dtBirthDate.CalendarTitleForeColor = System.Drawing.SystemColors.ControlText;
            this.dtBirthDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            resources.ApplyResources(this.dtBirthDate, "dtBirthDate");
            this.dtBirthDate.Name = "dtBirthDate";
            this.dtBirthDate.TabStop = false;
            this.dtBirthDate.ValueChanged += new System.EventHandler(this.DateChanged);
            this.dtBirthDate.CloseUp += new System.EventHandler(this.dtBirthDate_CloseUp);
            this.dtBirthDate.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fltrCtrls_KeyDown);
            // 
            // tbOrderDate
            // 
            this.tbOrderDate.BackColor = System.Drawing.Color.White;
            this.tbOrderDate.CustomMask = "##/##/####";
            resources.ApplyResources(this.tbOrderDate, "tbOrderDate");
            this.tbOrderDate.Name = "tbOrderDate";
            this.tbOrderDate.Replacement = '\0';
            this.tbOrderDate.StandardMask = GalraNo.Interfaces.Controls.MaskFormat.ShortDate;
            this.tbOrderDate.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fltrCtrls_KeyDown);
            this.tbOrderDate.Leave += new System.EventHandler(this.tbOrderDate_Leave);
            // 
            // tbBirthDate
            // 
            this.tbBirthDate.BackColor = System.Drawing.Color.White;
            this.tbBirthDate.CustomMask = "##/##/####";
            resources.ApplyResources(this.tbBirthDate, "tbBirthDate");
            this.tbBirthDate.Name = "tbBirthDate";
            this.tbBirthDate.Replacement = '\0';
            this.tbBirthDate.StandardMask = GalraNo.Interfaces.Controls.MaskFormat.ShortDate;
            this.tbBirthDate.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fltrCtrls_KeyDown);
            this.tbBirthDate.Leave += new System.EventHandler(this.tbBirthDate_Leave);
            // 
            // tbSSN
            // 
            this.tbSSN.BackColor = System.Drawing.Color.White;
            this.tbSSN.CustomMask = "###-##-####";
            resources.ApplyResources(this.tbSSN, "tbSSN");
            this.tbSSN.Name = "tbSSN";
            this.tbSSN.Replacement = '\0';
            this.tbSSN.StandardMask = GalraNo.Interfaces.Controls.MaskFormat.ISO3166Numeric;
            this.tbSSN.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fltrCtrls_KeyDown);
            this.tbSSN.Leave += new System.EventHandler(this.tbSSN_Leave);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // lblTestStatus
            // 
            resources.ApplyResources(this.lblTestStatus, "lblTestStatus");
            this.lblTestStatus.Name = "lblTestStatus";
            // 
            // cbOrderStatus
            // 
            resources.ApplyResources(this.cbOrderStatus, "cbOrderStatus");
            this.cbOrderStatus.Items.AddRange(new object[] {
            resources.GetString("cbOrderStatus.Items")});
            this.cbOrderStatus.Name = "cbOrderStatus";
            this.cbOrderStatus.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fltrCtrls_KeyDown);
            // 
            // cbTestStatus
            // 
            resources.ApplyResources(this.cbTestStatus, "cbTestStatus");
            this.cbTestStatus.Items.AddRange(new object[] {
            resources.GetString("cbTestStatus.Items"),
            resources.GetString("cbTestStatus.Items1"),
            resources.GetString("cbTestStatus.Items2"),
            resources.GetString("cbTestStatus.Items3"),
            resources.GetString("cbTestStatus.Items4"),
            resources.GetString("cbTestStatus.Items5"),
            resources.GetString("cbTestStatus.Items6"),
            resources.GetString("cbTestStatus.Items7"),
            resources.GetString("cbTestStatus.Items8"),
            resources.GetString("cbTestStatus.Items9")});
            this.cbTestStatus.Name = "cbTestStatus";
            this.cbTestStatus.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fltrCtrls_KeyDown);
            // 
            // errorProvider1
            // 
            this.errorProvider1.ContainerControl = this;
            // 
            // FindOrder
            // 
            resources.ApplyResources(this, "$this");
            this.BackColor = System.Drawing.SystemColors.Control;
            this.CancelButton = this.btnCancel;
            this.Controls.Add(this.cbTestStatus);
            this.Controls.Add(this.cbOrderStatus);
            this.Controls.Add(this.lblTestStatus);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.tbSSN);
            this.Controls.Add(this.tbBirthDate);
            this.Controls.Add(this.tbOrderDate);
            this.Controls.Add(this.tbPersonNum);
            this.Controls.Add(this.tbOrderDesc);
            this.Controls.Add(this.tbOrderNum);
            this.Controls.Add(this.tbPatLName);
            this.Controls.Add(this.tbPatMI);
            this.Controls.Add(this.tbPatFName);
            this.Controls.Add(this.tbPrvLName);
            this.Controls.Add(this.tbPrvMI);
            this.Controls.Add(this.tbPrvFName);
            this.Controls.Add(this.dtBirthDate);
            this.Controls.Add(this.dtOrderDate);
            this.Controls.Add(this.btnFind);
            this.Controls.Add(this.lblBirthDate);
            this.Controls.Add(this.lblSSN);
            this.Controls.Add(this.lblPatient);
            this.Controls.Add(this.lblPatMI);
            this.Controls.Add(this.lblPatFName);
            this.Controls.Add(this.lblPatLName);
            this.Controls.Add(this.lblProvider);
            this.Controls.Add(this.lblTestDesc);
            this.Controls.Add(this.lblOrderDate);
            this.Controls.Add(this.lblPersonNum);
            this.Controls.Add(this.lblOrderNum);
            this.Controls.Add(this.btnClear);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.lblLine1);
            this.Controls.Add(this.lvOrders);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FindOrder";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show;
            this.Load += new System.EventHandler(this.FindOrder_Load);
            this.HelpRequested += new System.Windows.Forms.HelpEventHandler(this.Help_Clicked);
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
		#endregion
		/// <summary>
		/// Empties every filter field. It leaves the result list, its selection and any errors in
		/// errorProvider1 as they are.
		/// </summary>
		private void Clear()
        {
            tbPatLName.Text = "";
            tbPatFName.Text = "";
            tbPatMI.Text = "";
            tbPrvLName.Text = "";
            tbPrvFName.Text = "";
            tbPrvMI.Text = "";
            tbSSN.Text = "";
            tbOrderNum.Text = "";
            tbOrderDesc.Text = "";
            tbPersonNum.Text = "";
            tbOrderDate.Text = "";
            tbBirthDate.Text = "";
	        cbOrderStatus.Text = "";
	        cbTestStatus.Text = "";
        }

        /// <summary>
        /// Builds the search query from the filter fields and returns it as a command with bound
        /// string parameters. It returns null, after showing a message, when criteria are required
        /// and none are given.
        /// </summary>
        private DBCommand GetSearchCommand()
        {
            // Counts the parameter markers written so far. At every step it equals the number of
            // entries in paramKeys and paramVals, and the binding loop at the end relies on that.
            int orderNum = 0;
            string sql = "";
			bool hasCriteria = false;
            // Characters used for wildcards in searches.
            Regex ptrnWildcard = new Regex(@"[\*%]");

            // Define the dynamic portion of the query and the parameters to be bound to it.
            ArrayList paramKeys = new ArrayList();
            // paramVals[i] is the value for paramKeys[i] and for marker {i} in the SQL text.
            ArrayList paramVals = new ArrayList();

            // Let's do the ordernum search, if it exists.
            if (tbOrderNum.Text.Length > 0 && tbOrderNum.Text != "*" && tbOrderNum.Text != "%")
            {
                // A field that is empty, or that holds only "*" or "%", adds no condition, since
                // it would match everything. The "{{{0}}}" format writes a literal marker such as
                // "{0}" into the SQL, and the value itself never enters the text.
                hasCriteria = true;
                paramKeys.Add("ufo_num");
                // Example: "12*" becomes "12%" and is compared with LIKE. "12" is compared with =.
                // A "%" typed by the user passes through unchanged.
                if (ptrnWildcard.IsMatch(tbOrderNum.Text))
                {
                    paramVals.Add(tbOrderNum.Text.Replace("*", "%"));
                    sql += string.Format("AND l.ufo_num LIKE {{{0}}} ", orderNum++);
                }
                else
                {
                    paramVals.Add(tbOrderNum.Text);
                    sql += string.Format("AND l.ufo_num = {{{0}}} ", orderNum++);
                }
            }

            // Order description.
            if (tbOrderDesc.Text.Length > 0 && tbOrderDesc.Text != "*" && tbOrderDesc.Text != "%")
            {
                hasCriteria = true;
                paramKeys.Add("test_desc");
                if (ptrnWildcard.IsMatch(tbOrderDesc.Text))
                {
                    paramVals.Add(tbOrderDesc.Text.Replace("*", "%"));
                    sql += string.Format("AND l.test_desc LIKE {{{0}}} ", orderNum++);
                }
                else
                {
                    paramVals.Add(tbOrderDesc.Text);
                    sql += string.Format("AND l.test_desc = {{{0}}} ", orderNum++);
                }
            }

            // Order date is not sent as a parameter because it pertains to the enc_timestamp field
            // and therefore must consider the Time part of the timestamp data.  Smart parameter values 
            // would not be able to take this into account.
            if (tbOrderDate.IsValid)
            {
                hasCriteria = true;
                // DateTime.Parse uses the current culture. A date D gives the half-open range D
                // 00:00 up to, but not including, D plus one day, which catches any time of day on
                // D.
                DateTime enc_timestamp = DateTime.Parse(tbOrderDate.Text);
                sql += string.Format("AND l.enc_timestamp >= '{0}' ", enc_timestamp.ToString(Globals.DB_DATE_FORMAT));
                sql += string.Format("AND l.enc_timestamp < '{0}' ", enc_timestamp.AddDays(1).ToString(Globals.DB_DATE_FORMAT));
            }

            // The Person Number is converted to the correct format before being bound
            // as an SQL parameter.
            if (tbPersonNum.Text.Length > 0 && tbPersonNum.Text != "*" && tbPersonNum.Text != "%")
            {
                hasCriteria = true;
                paramKeys.Add("person_nbr");
                if (ptrnWildcard.IsMatch(tbPersonNum.Text))
                {
                    paramVals.Add(tbPersonNum.Text.Replace("*", "%"));
                    sql += string.Format("AND p.person_nbr LIKE {{{0}}} ", orderNum++);
                }
                else
                {
                    // "{0,12}" right-aligns the number in 12 characters with leading spaces, so
                    // "345" is bound as nine spaces followed by "345". A value that already has 12
                    // or more characters is left as it is.
                    paramVals.Add(String.Format("{0,12}", tbPersonNum.Text));
                    sql += string.Format("AND p.person_nbr = {{{0}}} ", orderNum++);
                }
            }

            // The SSN is scrubbed of its mask placeholder characters before being bound
            // as an SQL parameter.
            string llssn = tbSSN.RawText.Replace('_', ' ').Trim();
            // RawText with mask underscores turned into spaces and trimmed is empty when nothing
            // was typed, so an untouched SSN box adds no condition. Unlike the other text fields,
            // a lone "*" here is not skipped but becomes LIKE "%".
            if (llssn.Length > 0)
            {
                hasCriteria = true;
                paramKeys.Add("ssn");
                if (ptrnWildcard.IsMatch(llssn))
                {
                    paramVals.Add(llssn.Replace("*", "%"));
                    sql += string.Format("AND p.ssn LIKE {{{0}}} ", orderNum++);
                }
                else
                {
                    paramVals.Add(llssn);
                    sql += string.Format("AND p.ssn = {{{0}}} ", orderNum++);
                }
            }

            // Birthdate is not sent as a parameter; it is compared as a yyyyMMdd string.
            if (tbBirthDate.IsValid)
            {
                hasCriteria = true;
                DateTime date_of_birth = DateTime.Parse(tbBirthDate.Text);
                // The stored date_of_birth is compared as an eight-character yyyyMMdd string
                // literal, not as a bound parameter.
                sql += string.Format("AND p.date_of_birth = '{0}' ", date_of_birth.ToString("yyyyMMdd"));
            }

            // All of these parameters are strings and are sent as parameters.
            // If wildcard characters (* or %) are included in the search string, then
            // the "LIKE" operator is used instead of the standard "=" operator.
            if (tbPatLName.Text.Length > 0 && tbPatLName.Text != "*" && tbPatLName.Text != "%")
            {
                hasCriteria = true;
                paramKeys.Add("last_name");
                if (ptrnWildcard.IsMatch(tbPatLName.Text))
                {
                    paramVals.Add(tbPatLName.Text.Replace("*", "%"));
                    sql += string.Format("AND p.last_name LIKE {{{0}}} ", orderNum++);
                }
                else
                {
                    paramVals.Add(tbPatLName.Text);
                    sql += string.Format("AND p.last_name = {{{0}}} ", orderNum++);
                }
            }

            if (tbPatFName.Text.Length > 0 && tbPatFName.Text != "*" && tbPatFName.Text != "%")
            {
                hasCriteria = true;
                paramKeys.Add("first_name");
                if (ptrnWildcard.IsMatch(tbPatFName.Text))
                {
                    paramVals.Add(tbPatFName.Text.Replace("*", "%"));
                    sql += string.Format("AND p.first_name LIKE {{{0}}} ", orderNum++);
                }
                else
                {
                    paramVals.Add(tbPatFName.Text);
                    sql += string.Format("AND p.first_name = {{{0}}} ", orderNum++);
                }
            }

            if (tbPatMI.Text.Length > 0 && tbPatMI.Text != "*" && tbPatMI.Text != "%")
            {
                hasCriteria = true;
                paramKeys.Add("middle_name");
                if (ptrnWildcard.IsMatch(tbPatMI.Text))
                {
                    paramVals.Add(tbPatMI.Text.Replace("*", "%"));
                    sql += string.Format("AND p.middle_name LIKE {{{0}}} ", orderNum++);
                }
                else
                {
                    paramVals.Add(tbPatMI.Text);
                    sql += string.Format("AND p.middle_name = {{{0}}} ", orderNum++);
                }
            }

            if (tbPrvLName.Text.Length > 0 && tbPrvLName.Text != "*" && tbPrvLName.Text != "%")
            {
                hasCriteria = true;
                // The provider keys carry a "2" suffix so they differ from the patient keys
                // last_name, first_name and middle_name in the same command.
                paramKeys.Add("last_name2");
                if (ptrnWildcard.IsMatch(tbPrvLName.Text))
                {
                    paramVals.Add(tbPrvLName.Text.Replace("*", "%"));
                    sql += string.Format("AND r.last_name LIKE {{{0}}} ", orderNum++);
                }
                else
                {
                    paramVals.Add(tbPrvLName.Text);
                    sql += string.Format("AND r.last_name = {{{0}}} ", orderNum++);
                }
            }

            if (tbPrvFName.Text.Length > 0 && tbPrvFName.Text != "*" && tbPrvFName.Text != "%")
            {
                hasCriteria = true;
                paramKeys.Add("first_name2");
                if (ptrnWildcard.IsMatch(tbPrvFName.Text))
                {
                    paramVals.Add(tbPrvFName.Text.Replace("*", "%"));
                    sql += string.Format("AND r.first_name LIKE {{{0}}} ", orderNum++);
                }
                else
                {
                    paramVals.Add(tbPrvFName.Text);
                    sql += string.Format("AND r.first_name = {{{0}}} ", orderNum++);
                }
            }

            if (tbPrvMI.Text.Length > 0 && tbPrvMI.Text != "*" && tbPrvMI.Text != "%")
            {
                hasCriteria = true;
                paramKeys.Add("middle_name2");
                if (ptrnWildcard.IsMatch(tbPrvMI.Text))
                {
                    paramVals.Add(tbPrvMI.Text.Replace("*", "%"));
                    sql += string.Format("AND r.middle_name LIKE {{{0}}} ", orderNum++);
                }
                else
                {
                    paramVals.Add(tbPrvMI.Text);
                    sql += string.Format("AND r.middle_name = {{{0}}} ", orderNum++);
                }
            }

            // Test (order) status for a lab result
            if (cbTestStatus.Text.Length > 0 && cbTestStatus.Text != "*" && cbTestStatus.Text != "%")
            {
                hasCriteria = true;
                paramKeys.Add("test_status");
                if (ptrnWildcard.IsMatch(cbTestStatus.Text))
                {
                    paramVals.Add(cbTestStatus.Text.Replace("*", "%"));
                    sql += string.Format("AND l.test_status LIKE {{{0}}} ", orderNum++);
                }
                else
                {
                    paramVals.Add(cbTestStatus.Text);
                    sql += string.Format("AND l.test_status = {{{0}}} ", orderNum++);
                }
            }

            // NgStatus for a lab result
            if (cbOrderStatus.Text.Length > 0 && cbOrderStatus.Text != "*" && cbOrderStatus.Text != "%")
            {
                hasCriteria = true;
                paramKeys.Add("ngn_status");
                if (ptrnWildcard.IsMatch(cbOrderStatus.Text))
                {
                    paramVals.Add(cbOrderStatus.Text.Replace("*", "%"));
                    sql += string.Format("AND l.ngn_status LIKE {{{0}}} ", orderNum++);
                }
                else
                {
                    paramVals.Add(cbOrderStatus.Text);
                    sql += string.Format("AND l.ngn_status = {{{0}}} ", orderNum++);
                }
            }

            // Criteria are required only when the user preference keyed 1207 is "1". Otherwise an
            // empty form still searches, limited only by enterprise and practice.
            if (UserPreferences.Preference(1207) == "1" && !hasCriteria)
            {
                MessageBox.Show("You must provide at least one order search criteria.", this.Text);
                // PopulateOrders checks for null and stops without running a query.
                return null;
            }


            // The selected columns are read by ordinal in PopulateOrders (0 ufo_num through 30
            // enc_id), so inserting or reordering a column here shifts every index there.
            string baseSql = "SELECT l.ufo_num, e.external_system_name, l.enc_timestamp, l.test_desc, r.last_name as prv_last_name, r.first_name as prv_first_name, r.middle_name as prv_middle_name, p.person_nbr, p.last_name, p.first_name, p.middle_name, p.ssn, p.date_of_birth, p.home_phone, l.practice_id, l.order_num, l.enterprise_id, l.lab_id, p.person_id, p.sex, r.provider_id, l.create_timestamp, l.created_by, l.test_location, l.test_status, l.ngn_status, l.spec_action_code, l.clinical_info, l.enc_timestamp_tz, l.create_timestamp_tz, l.enc_id FROM lab_nor l, person p, provider_mstr r, external_system e ";
            // Enterprise and practice markers take the next numbers after the dynamic ones even
            // though they come first in the text. With two criteria, for example, the dynamic
            // conditions use {0} and {1}, enterprise uses {2} and practice uses {3}.
            baseSql += string.Format("WHERE l.enterprise_id = {{{0}}} ", orderNum++);
            paramKeys.Add("enterpriseId");
            paramVals.Add(Globals.Instance.LogonUser.EnterpriseID);

            baseSql += string.Format("AND l.practice_id = {{{0}}} AND ", orderNum++);
            paramKeys.Add("practiceId");
            paramVals.Add(Globals.Instance.LogonUser.PracticeID);

            // Rows with delete_ind set to anything other than 'N', and rows whose order_control is
            // 'CA', are excluded. Each dynamic condition starts with "AND", so sql attaches
            // directly after the join conditions.
            baseSql += string.Format("(l.delete_ind IS NULL OR l.delete_ind = 'N') AND l.order_control <> 'CA' AND l.person_id = p.person_id AND l.ordering_provider = r.provider_id AND l.lab_id = e.external_system_id {0} ORDER BY l.create_timestamp DESC", sql);

            DBDriver db = Globals.Instance.DBConnection;
            // The key array's order defines the parameter names passed to CreateCommand; the loop
            // below binds the values in that same order.
            DBCommand command = db.CreateCommand(CommandType.Text, Globals.Instance.Transaction, baseSql, paramKeys.ToArray(typeof(string)) as string[]);
            // Every value, including the enterprise and practice IDs, is bound with the STRING
            // type.
            for (int count = 0; count < orderNum; count++)
            {
                object value = paramVals[count];
                string paramKey = paramKeys[count] as string;
                DBCommand.DbDataTypes dbType = DBCommand.DbDataTypes.STRING;
                IDbDataParameter param = command.CreateParameter(paramKey, dbType);
                param.Value = value;
                command.Parameters.Add(param);
            }

            return command;
        }

        /// <summary>
        /// Runs the search and refills lvOrders, selects the first row, stops at the configured
        /// maximum, and reports an empty or capped result.
        /// </summary>
        private void PopulateOrders()
        {
            bool max_reached = false;			// Result set too big

            lvOrders.Items.Clear();
            int iCount = 1;
            // Taken from the user preference keyed 121. Because the cap is checked with ==, a
            // value of 0 or less never matches iCount, and every row is shown.
            int iMax = System.Convert.ToInt32(UserPreferences.Preference(121));     // # of rows to return

            // Construct the query, including parameter markers and parameter data.
            DBCommand command = GetSearchCommand();
            if (null == command)
            {
                return;
            }

            // The reader is opened outside the try, so if ExecuteReader throws there is nothing to
            // close. After a successful open, finally closes it even if reading a row throws.
            IDataReader rs = command.ExecuteReader();

            try
            {
                lvOrders.Items.Clear();
                while (rs.Read())
                {
                    string strDateTime = "";
                    DateTime enc_timestamp;
                    short originalTimezoneOffset = 0;
                    ServerDateTime originalDateEnc = null;
                    // A null encounter timestamp leaves the date column blank. A null offset
                    // (column 28) is treated as 0.
                    if (!rs.IsDBNull(2))
                    {
                        enc_timestamp = rs.GetDateTime(2);
                        if (!rs.IsDBNull(28))
                        {
                            originalTimezoneOffset = rs.GetInt16(28);
                        }
                        originalDateEnc = new ServerDateTime(enc_timestamp, originalTimezoneOffset);
                        strDateTime = originalDateEnc.ToString(Globals.GUI_DATE_FORMAT);
                    }

                    ListViewItem value = new ListViewItem();

                    value.Text = rs.GetString(0);
                    value.SubItems.Add(rs.GetString(1));
                    value.SubItems.Add(strDateTime);
                    value.SubItems.Add(rs.IsDBNull(3) ? "" : rs.GetString(3));
                    string lastName = rs.IsDBNull(4) ? "" : rs.GetString(4);
                    string firstName = rs.IsDBNull(5) ? "" : rs.GetString(5);
                    string middleName = rs.IsDBNull(6) ? "" : rs.GetString(6);
                    // The provider display column joins the three name parts. Last name "L", first
                    // name "F" and an empty middle name give "L, F ".
                    value.SubItems.Add(lastName + ", " + firstName + " " + middleName);
                    value.SubItems.Add(rs.GetString(7));
                    value.SubItems.Add(rs.GetString(8));
                    value.SubItems.Add(rs.GetString(9));
                    value.SubItems.Add(rs.IsDBNull(10) ? "" : rs.GetString(10));
                    // SSN, birth date and phone are stored in display format. btnOK_Click reverses
                    // this with the matching UnFormat helpers.
                    value.SubItems.Add(rs.IsDBNull(11) ? "" : Globals.FormatSSN(rs.GetString(11)));
                    value.SubItems.Add(rs.IsDBNull(12) ? "" : Globals.FormatDOB(rs.GetString(12)));
                    value.SubItems.Add(rs.IsDBNull(13) ? "" : Globals.FormatPhone(rs.GetString(13)));
                    value.SubItems.Add(rs.GetString(14));
                    // Subitem 13 holds the order number as GUID text, and btnOK_Click passes it to
                    // the Order constructor as the order ID.
                    value.SubItems.Add((new SmartValue(rs.GetValue(15))).GetGuid());
                    value.SubItems.Add(rs.GetString(16));
                    value.SubItems.Add(rs.IsDBNull(17) ? "" : Convert.ToString(rs.GetValue(17)));
                    value.SubItems.Add(rs.IsDBNull(18) ? "" : (new SmartValue(rs.GetValue(18))).GetGuid());
                    value.SubItems.Add(rs.IsDBNull(19) ? "" : rs.GetString(19));
                    value.SubItems.Add(rs.IsDBNull(20) ? "" : (new SmartValue(rs.GetValue(20))).GetGuid());
                    // Subitems 19 to 21 repeat the provider name parts separately so that
                    // OrderSelectionChanged and btnOK_Click can read them without parsing the
                    // display string in subitem 4.
                    value.SubItems.Add(lastName);
                    value.SubItems.Add(firstName);
                    value.SubItems.Add(middleName);
                    enc_timestamp = rs.GetDateTime(21);
                    ServerDateTime originalDate;
                    if (!rs.IsDBNull(29))
                    {
                        originalTimezoneOffset = rs.GetInt16(29);
                    }
                    originalDate = new ServerDateTime(enc_timestamp, originalTimezoneOffset);
                    strDateTime = originalDate.ToString(Globals.GUI_DATE_FORMAT);

                    value.SubItems.Add(strDateTime);
                    value.SubItems.Add(Convert.ToString(rs.GetValue(22)));
                    value.SubItems.Add(rs.IsDBNull(23) ? "" : Convert.ToString(rs.GetValue(23)));
                    value.SubItems.Add(rs.IsDBNull(24) ? "" : Convert.ToString(rs.GetString(24)));
                    value.SubItems.Add(rs.IsDBNull(25) ? "" : Convert.ToString(rs.GetString(25)));
                    value.SubItems.Add(rs.IsDBNull(26) ? "" : Convert.ToString(rs.GetString(26)));
                    value.SubItems.Add(rs.IsDBNull(27) ? "" : Convert.ToString(rs.GetString(27)));
                    // Subitem 29 holds enc_id as GUID text; btnOK_Click uses it to build the
                    // Encounter.
                    value.SubItems.Add(rs.IsDBNull(30) ? "" : Convert.ToString(rs.GetGuid(30)));
                    lvOrders.Items.Add(value);

                    // Select the first row of data
                    if (iCount == 1)
                    {
                        // Selecting the item raises lvOrders' SelectedIndexChanged, so
                        // OrderSelectionChanged copies this first row into the filter fields.
                        value.Selected = true;
                    }

                    // Stop at the configured maximum so a message can be shown.
                    if (iCount == iMax)
                    {
                        // The row that brings the count to iMax has already been added, so with a
                        // cap of 100 exactly 100 rows are shown before the loop stops.
                        max_reached = true;
                        break;
                    }
                    iCount += 1;
                }
            }
            finally
            {
                rs.Close();
            }

            if (lvOrders.Items.Count == 0)
            {
                MessageBox.Show("Search did not find any orders. Please change your search criteria and try again.", Globals.MessageTitle);
            }
            else if (max_reached)
            {
                // The result set exceeded the configured maximum
                MessageBox.Show(string.Format("More than {0} orders found. Only first {1} orders will be displayed.",
                               iMax, iMax), Globals.MessageTitle);
            }
        }

        /// <summary>
        /// Null until the user confirms a row with OK, a double-click or Enter, and btnOK_Click
        /// completes without an exception.
        /// </summary>
        public Order SelectedOrder
        {
            get
            {
                return m_SelectedOrder;
            }
        }

		#region Event Handlers
		private void btnFind_Click(object sender, System.EventArgs e)
        {
            // GetError returns an empty string for a control with no error. The SSN, order date
            // and birth date errors are checked in that order, and only the first one found is
            // shown.
            string error = errorProvider1.GetError(tbSSN);
            if (error.Length > 0)
            {
                MessageBox.Show(error, this.Text);
                return;
            }

            error = errorProvider1.GetError(tbOrderDate);
            if (error.Length > 0)
            {
                MessageBox.Show(error, this.Text);
                return;
            }

            error = errorProvider1.GetError(tbBirthDate);
            if (error.Length > 0)
            {
                MessageBox.Show(error, this.Text);
                return;
            }

            PopulateOrders();
		}

        private void btnClear_Click(object sender, System.EventArgs e)
        {
            Clear();
        }

		/// <summary>
		/// Builds m_SelectedOrder from the selected row and closes with OK. With no selection it
		/// returns silently. A row with an empty description is rejected with a message.
		/// </summary>
		private void btnOK_Click(object sender, System.EventArgs e)
        {
        	if (lvOrders.SelectedItems.Count == 0)
            {
				return;
			}
        	ListViewItem lvItem = lvOrders.SelectedItems[0];
			if(lvItem.SubItems[3].Text.Length == 0)
            {
				MessageBox.Show("You must pick an order with description.", Globals.MessageTitle);
							return;
            }

            try
            {
                // The search fields are refreshed from the selected row first, so a date typed
                // into tbOrderDate is replaced by the row's encounter date before ENC_DATE is read
                // below.
                OrderSelectionChanged(sender, e);

                // Update this.SelectedOrder based on user's selections
                Person person = new Person(lvItem.SubItems[16].Text); // PERSON_ID
                // The person is keyed by person_id (subitem 16). The other fields come from the
                // visible columns, with the display formatting undone.
                person["PERSON_NBR"] = lvItem.SubItems[5].Text;
                person["LAST_NAME"] = lvItem.SubItems[6].Text;
                person["FIRST_NAME"] = lvItem.SubItems[7].Text;
                person["MIDDLE_NAME"] = lvItem.SubItems[8].Text;
                person["SSN"] = Globals.UnFormatSSN(lvItem.SubItems[9].Text);
                person["DOB"] = Globals.UnFormatDOB(lvItem.SubItems[10].Text);
                person["HOME_PHONE"] = Globals.UnFormatPhone(lvItem.SubItems[11].Text);
                person["SEX"] = lvItem.SubItems[17].Text;

                Provider provider = new Provider(lvItem.SubItems[18].Text); // PROVIDER_ID
                provider["LAST_NAME"] = lvItem.SubItems[19].Text;
                provider["FIRST_NAME"] = lvItem.SubItems[20].Text;
                provider["MIDDLE_NAME"] = lvItem.SubItems[21].Text;

                // The Order constructor receives subitem 13 (order ID GUID), 14 (enterprise) and
                // 12 (practice), in that order.
                m_SelectedOrder = new Order(lvItem.SubItems[13].Text, lvItem.SubItems[14].Text,
                    lvItem.SubItems[12].Text); // ORDER_ID, ENTERPRISE_ID, PRACTICE_ID
                m_SelectedOrder.OrderPatient = person;
                m_SelectedOrder.OrderProvider = provider;
                // The Encounter uses the enc_id in subitem 29 with the same enterprise and
                // practice as the order.
                m_SelectedOrder.OrderEncounter = new Encounter(lvItem.SubItems[29].Text, lvItem.SubItems[14].Text, lvItem.SubItems[12].Text);

                m_SelectedOrder["UFO_NUM"] = lvItem.SubItems[0].Text;
                m_SelectedOrder["LAB_NAME"] = lvItem.SubItems[1].Text;
                if (tbOrderDate.Text.Length > 0)
                {
                    // ENC_DATE is set only when the order date box is non-empty after the refresh,
                    // which happens for rows whose encounter timestamp was null.
                    m_SelectedOrder["ENC_DATE"] = tbOrderDate.Text;
                }
                m_SelectedOrder["TEST_DESC"] = lvItem.SubItems[3].Text;
                m_SelectedOrder["LAB_ID"] = lvItem.SubItems[15].Text;
                // The create date goes into tbOrderDate first and CREATE_DATE is read back from
                // the box, so the value stored is the text as the masked control holds it.
                tbOrderDate.Text = lvItem.SubItems[22].Text;
                m_SelectedOrder["CREATE_DATE"] = tbOrderDate.Text;
                m_SelectedOrder["CREATE_BY"] = lvItem.SubItems[23].Text;
                // TEST_LOCATION is left unset for rows with no test location, while ACTION_CODE
                // and CLINICAL_INFO are always set, possibly to empty strings.
                if (lvItem.SubItems[24].Text.Length > 0)
                {
                    m_SelectedOrder["TEST_LOCATION"] = lvItem.SubItems[24].Text;
                }
                m_SelectedOrder["ACTION_CODE"] = lvItem.SubItems[27].Text;
                m_SelectedOrder["CLINICAL_INFO"] = lvItem.SubItems[28].Text;
            }
            catch (Exception ex)
            {
                // The dialog stays open after the message. m_SelectedOrder may already point to a
                // new, partly filled Order, because it is assigned before the later steps that can
                // throw.
                ExceptionViewer.ShowException("Error occured while processing order selection.", ex, false);
                return;
            }

            DialogResult = DialogResult.OK;
            Close();
		}

        private void btnCancel_Click(object sender, System.EventArgs e)
        {
            // btnCancel is also the form's CancelButton and has DialogResult.Cancel, so Escape
            // closes the dialog the same way.
            DialogResult = DialogResult.Cancel;
            Close();
        }

        private void btnHelp_Click(object sender, System.EventArgs e)
        {
            // Reached from Help_Clicked when the user asks for help (F1) on the form.
            Globals.ShowHelp(this, "35418.htm");
        }

		private void FindOrder_Load(object sender, System.EventArgs e)
		{
		}

		/// <summary>
		/// Serves both date pickers for ValueChanged and CloseUp. It writes the picked date into
		/// the matching masked box in GUI_DATE_FORMAT.
		/// </summary>
		private void DateChanged(object sender, System.EventArgs e)
		{
			DateTimePicker picker = (DateTimePicker) sender;
			if (picker == dtOrderDate)
            {
				tbOrderDate.Text = (picker.Value).ToString(Globals.GUI_DATE_FORMAT);
            }
			else if (picker == dtBirthDate)
            {
				tbBirthDate.Text = (picker.Value).ToString(Globals.GUI_DATE_FORMAT);
            }
		}

		/// <summary>
		/// Copies the selected row into the filter fields, so pressing Find next searches for
		/// exactly that row's values. The SSN and dates go in as their display text.
		/// </summary>
		private void OrderSelectionChanged(object sender, System.EventArgs e)
		{
			if (lvOrders.SelectedItems.Count == 0)
            {
				return;
			}
			ListViewItem lvItem = lvOrders.SelectedItems[0];

			tbPrvLName.Text = lvItem.SubItems[19].Text;
			tbPrvFName.Text = lvItem.SubItems[20].Text;
			tbPrvMI.Text = lvItem.SubItems[21].Text;
			tbPatLName.Text = lvItem.SubItems[6].Text;
			tbPatFName.Text = lvItem.SubItems[7].Text;
			tbPatMI.Text = lvItem.SubItems[8].Text;
			tbSSN.Text = lvItem.SubItems[9].Text;
			tbOrderNum.Text = lvItem.SubItems[0].Text;
			tbOrderDesc.Text = lvItem.SubItems[3].Text;
			tbPersonNum.Text = lvItem.SubItems[5].Text;
			tbOrderDate.Text = lvItem.SubItems[2].Text;
			tbBirthDate.Text = lvItem.SubItems[10].Text;
		    cbTestStatus.Text = lvItem.SubItems[25].Text;
		    cbOrderStatus.Text = lvItem.SubItems[26].Text;
		}

		private void lvOrders_DoubleClick(object sender, System.EventArgs e)
		{
			btnOK_Click(sender, e);
		}

		private void dtOrderDate_CloseUp(object sender, System.EventArgs e)
		{
			// CloseUp also copies the value, which matters when the user picks the date already
			// shown: ValueChanged does not fire for an unchanged value.
			DateChanged(sender, e);
		}

		private void dtBirthDate_CloseUp(object sender, System.EventArgs e)
		{
			DateChanged(sender, e);
		}

		/// <summary>
		/// Each click installs a new comparer for the clicked column and sorts at once. Only the
		/// encounter date and birth date columns are compared as dates; the create date column and
		/// all others are compared as text.
		/// </summary>
		private void lvOrders_ColumnClick(object sender, System.Windows.Forms.ColumnClickEventArgs e)
		{
			// Date columns are sorted as dates, all others as text.
			if (e.Column == this.colDate.Index || e.Column == this.colBirthDate.Index)
            {
                this.lvOrders.ListViewItemSorter = new ListViewItemComparer(this.lvOrders, e.Column, System.Data.DbType.DateTime);
            }
            else
            {
				this.lvOrders.ListViewItemSorter = new ListViewItemComparer(this.lvOrders, e.Column, System.Data.DbType.String);
            }

            this.lvOrders.Sort();

		}

		private void lvOrders_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Return)
            {
				btnOK_Click(sender, e);
            }
		}

        /// <summary>
        /// Shared by all filter controls. Enter goes straight to PopulateOrders, without the
        /// errorProvider1 checks that btnFind_Click makes first.
        /// </summary>
        private void fltrCtrls_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                this.PopulateOrders();
            }
        }

		#endregion

		#region Help clicked handler
		private void Help_Clicked(object sender, HelpEventArgs hlpevent)
		{
			btnHelp_Click(sender, hlpevent);
			// Marks the request handled so the form does not pass it on to its parent.
			hlpevent.Handled = true;
		}
		#endregion

		#region tb_Leave
		/// <summary>
		/// Sets or clears the error that btnFind_Click checks. Text equal to the blank mask text
		/// counts as an empty field and clears the error.
		/// </summary>
		private void tbOrderDate_Leave(object sender, System.EventArgs e)
		{
			if (!(tbOrderDate.Text == m_BlankDate || tbOrderDate.IsValid))
            {
				errorProvider1.SetError((Control)sender, "Invalid order date");
            }
			else
            {
				errorProvider1.SetError((Control)sender, "");
            }
		}

		private void tbBirthDate_Leave(object sender, System.EventArgs e)
		{
			// Compared against m_BlankDate, which comes from tbOrderDate; this works because both
			// boxes share the same date mask.
			if (!(tbBirthDate.Text == m_BlankDate || tbBirthDate.IsValid))
            {
				errorProvider1.SetError((Control)sender, "Invalid birth date");
            }
			else
            {
				errorProvider1.SetError((Control)sender, "");
            }
		}

		/// <summary>
		/// The error message set here is what btnFind_Click shows when it refuses to search.
		/// </summary>
		private void tbSSN_Leave(object sender, System.EventArgs e)
		{
			if (!(tbSSN.Text == m_BlankSSN || tbSSN.IsValid))
            {
				errorProvider1.SetError((Control)sender, "Invalid social security number");
            }
			else
            {
				errorProvider1.SetError((Control)sender, "");
            }
		}
		#endregion
	}

	#endregion
}
