/*
 * Shows a patient's contact details and the line items of a medication renewal request in a grid,
 * and collects a reply and a choice of where to chart it. The caller sets Patient, Request and
 * PatientMeds before showing the form. OnShown then runs DisplayData, which fills the labels and
 * grid, sets each item's starting Status, and builds the reply variables and the add-to-chart menu
 * from the patient's encounters. Clicking a status link flips the item between approved and denied
 * and saves it at once. The send actions close the dialog with OK, after which the caller reads
 * ReplyText, SelectedAddToChart and SelectedEncId.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Medications;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.UI.Properties;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.NextMD.UI
{
	internal partial class frmMedRespondToPatient : FormBase
	{
		#region Constants

		private const string m_AddToChart = "Add To Chart";
		#endregion

		#region Field Members

		/// <summary>
		/// Editor text captured in the constructor; m_txtReply_TextChanged keeps the send buttons
		/// disabled while the reply still matches it.
		/// </summary>
		private string m_OriginalResposeText;
		private NextMDPatient m_Patient;
		/// <summary>
		/// Maps each renewal line item to its patient medication. An item with no key gets a
		/// "Unable to locate" row marked denied. A key whose value is null gets no row at all.
		/// </summary>
		private Dictionary<MedicationRenewalLineItem, PatientMedication> m_PatientMeds;
		private MedicationRenewalTransaction m_Request;
		/// <summary>
		/// Stays empty unless AddToExisting records the Id of a chosen open encounter.
		/// </summary>
		private string m_SelectedEnc = string.Empty;

		// Context menu members
		ToolStripMenuItem m_NewEncLocked;
		ToolStripMenuItem m_NewEncUnlocked;
		ToolStripMenuItem m_DonotAdd;
		ToolStripSeparator m_Seperator1;
		ToolStripSeparator m_Seperator2;

		/// <summary>
		/// Holds the enum default until a menu item or the split button assigns it; closing by
		/// other means leaves it untouched.
		/// </summary>
		AddToChartType m_AddToChartType;

		#endregion

		public frmMedRespondToPatient()
		{
			InitializeComponent();

			this.m_lblPatientAddress.Text = string.Empty;
			this.m_lblPatientCityStateZip.Text = string.Empty;
			this.m_lblPatientDOB.Text = string.Empty;
			this.m_lblPatientHomePhone.Text = string.Empty;
			this.m_lblPatientName.Text = string.Empty;
			this.m_lblPatientWorkPhone.Text = string.Empty;

			// Read right after InitializeComponent, so it is the editor's text before any user
			// input or ReplyText assignment.
			this.m_OriginalResposeText = this.m_richTextEditor.Text;
			this.contextMenuDefaultResponses1.OnRenderMessageText += new ContextMenuDefaultResponses.RenderDefaultMessageText(contextMenuDefaultResponses1_OnRenderMessageText);
			// m_txtReply is also wired to this handler in InitializeComponent, so edits in either
			// box recompute the send buttons.
			this.m_richTextEditor.TextChanged += new EventHandler(m_txtReply_TextChanged);
			// ButtonClick fires only for the main part of the split button; the drop-down items
			// have their own click handlers.
			m_btnSendAndChart.ButtonClick += new EventHandler(m_btnSendAndChart_Click);
			m_btnSend.Click += new EventHandler(m_btnRespondToPatient_Click);
			m_btnRespondToPatient.Click += new EventHandler(m_btnRespondToPatient_Click);
		}

		#region Events

		/// <summary>
		/// Inserts a chosen default response at the caret of m_txtReply, replacing any selection.
		/// For example, with "abcdef" and "cd" selected, Cut leaves "abef" with the caret at 2, and
		/// inserting "X" gives "abXef".
		/// </summary>
		private void contextMenuDefaultResponses1_OnRenderMessageText(string response)
		{
			if (this.m_txtReply.SelectionLength > 0)
			{
				this.m_txtReply.Cut();
			}
			this.m_txtReply.Text = this.m_txtReply.Text.Insert(this.m_txtReply.SelectionStart, response);
		}

		#endregion

		#region Methods

		/// <summary>
		/// Needs m_Patient set, because the patient is handed to both the response menu and the
		/// editor for variable substitution.
		/// </summary>
		private void SetupContextMenu()
		{
			contextMenuDefaultResponses1.AddVariables(Session, m_Patient);
			m_richTextEditor.CurrentCategory = DefaultResponseCategory.MedicationRenewal;
			m_richTextEditor.AddVariables(Session, m_Patient);
		}

		/// <summary>
		/// Requires m_Patient, m_Request and m_PatientMeds to be set, and runs once from OnShown.
		/// Each grid row's Tag holds its line item so that m_grdMeds_CellClick can find and save
		/// it.
		/// </summary>
		private void DisplayData()
		{
			this.m_lblPatientName.Text = this.m_Patient.BuildNameString();
			this.m_lblPatientAddress.Text = this.m_Patient.AddressLine1.Trim() + " " + this.m_Patient.AddressLine2.Trim();
			this.m_lblPatientCityStateZip.Text = this.m_Patient.City + ", " + this.m_Patient.State + ", " + this.m_Patient.Zip;
			if (this.m_Patient.BirthDate == null)
				this.m_lblPatientDOB.Text = "(unknown)";
			else
				this.m_lblPatientDOB.Text = this.m_Patient.BirthDate.Value.ToShortDateString();
			// Empty or missing phones leave the label blank, as cleared in the constructor.
			if (!string.IsNullOrEmpty(this.m_Patient.HomePhone))
			{
				this.m_lblPatientHomePhone.Text = WinFormsUtility.FormatPhoneNumber(this.m_Patient.HomePhone);
			}
			if (!string.IsNullOrEmpty(this.m_Patient.WorkPhone))
			{
				this.m_lblPatientWorkPhone.Text = WinFormsUtility.FormatPhoneNumber(this.m_Patient.WorkPhone);
			}

			foreach (MedicationRenewalLineItem item in this.m_Request.LineItems)
			{
				// The try is per item, so a failure on one medication is logged and the loop moves
				// on; a row already added for that item stays in the grid.
				try
				{
					if (m_PatientMeds.ContainsKey(item) == true)
					{
						PatientMedication med = this.m_PatientMeds[item];
						if (med != null)
						{
							DataGridViewRow row = this.m_grdMeds.Rows[this.m_grdMeds.Rows.Add()];
							row.Tag = item;

							row.Cells[this.m_colDose.Index].Value = med.BuildDoseString();
							// Every row shows the same Requested date, the request date converted
							// to local time.
							row.Cells[this.m_colStarted.Index].Value = UtilityFunctions.GetLocalDateTime(m_Request.RequestDate).Value.ToShortDateString();

							// Deleted medications get their link cell replaced with a read-only
							// text cell. The CellClick type check then fails, so these rows stay
							// denied and cannot be toggled.
							if (med.IsDeleted == true)
							{
								row.Cells[this.m_colMedication.Index].Value = med.BuildFullNameString() + " (Inactive)";
								row.Cells[this.m_colMedication.Index].Style.ForeColor = System.Drawing.Color.Red;
								row.Cells[this.m_colStatus.Index] = new DataGridViewTextBoxCell();
								row.Cells[this.m_colStatus.Index].Style.ForeColor = Color.Silver;
								row.Cells[this.m_colStatus.Index].Value = m_sDenied.Value;
								row.Cells[this.m_colStatus.Index].ReadOnly = true;
								item.Status = MedicationRenewalItemStatus.Denied;
							}
							else if (med.StopDate == null || (med.StopDate != null && System.DateTime.Compare(med.StopDate.Value, System.DateTime.Now) >= 0))
							{
								// Reached when there is no stop date, or when the stop date is now
								// or later. For example, a StopDate of tomorrow compares as 1 and
								// is approved.
								row.Cells[this.m_colStatus.Index].Value = m_sApproved.Value;
								item.Status = MedicationRenewalItemStatus.Approved;
								row.Cells[this.m_colMedication.Index].Value = med.BuildFullNameString();
							}
							else
							{
								// The stop date is already past: the name is flagged inactive in
								// red, but the item stays approved and keeps its toggleable link
								// cell.
								row.Cells[this.m_colMedication.Index].Value = med.BuildFullNameString() + " (Inactive)";
								row.Cells[this.m_colMedication.Index].Style.ForeColor = System.Drawing.Color.Red;

								row.Cells[this.m_colStatus.Index].Value = m_sApproved.Value;
								item.Status = MedicationRenewalItemStatus.Approved;
							}
						}
					}
					else
					{
						// No map entry for this item: it gets a placeholder row with a text cell,
						// so it is locked as denied.
						DataGridViewRow row = this.m_grdMeds.Rows[this.m_grdMeds.Rows.Add()];
						row.Tag = item;

						row.Cells[this.m_colDose.Index].Value = string.Empty;
						row.Cells[this.m_colMedication.Index].Value = "Unable to locate the requested patient medication in the system";
						row.Cells[this.m_colMedication.Index].Style.ForeColor = Color.Silver;
						row.Cells[this.m_colStarted.Index].Value = string.Empty;
						row.Cells[this.m_colStatus.Index] = new DataGridViewTextBoxCell();
						row.Cells[this.m_colStatus.Index].Style.ForeColor = Color.Silver;
						row.Cells[this.m_colStatus.Index].Value = m_sDenied.Value;
						row.Cells[this.m_colStatus.Index].ReadOnly = true;
						item.Status = MedicationRenewalItemStatus.Denied;
					}
				}
				catch (Exception ex)
				{
					// ShowGUI is switched off so this per-item error is logged without a dialog,
					// then restored.
					bool oldShowGUI = ExceptionHandler.ShowGUI;
					ExceptionHandler.ShowGUI = false;
					ExceptionHandler.HandleException(ex);
					ExceptionHandler.ShowGUI = oldShowGUI;
				}
			}
			// Runs after the grid is filled. RefreshAddToChart opens a database connection to load
			// encounters, and LoadMenu fills the default-response menu for the hidden m_txtReply.
			this.SetupContextMenu();

			this.RefreshAddToChart();

			this.contextMenuDefaultResponses1.LoadMenu(DefaultResponseCategory.MedicationRenewal, this.Session.CurrentPractice, this.Session.CurrentUser, this, m_txtReply);
		}

		/// <summary>
		/// Data loads here rather than in the constructor because the caller assigns Patient,
		/// Request and PatientMeds after constructing the form. Errors here are shown to the user,
		/// unlike the per-item errors.
		/// </summary>
		protected override void OnShown(EventArgs e)
		{
			try
			{
				base.OnShown(e);
				this.DisplayData();

				// Clears the row selection the grid makes when rows are added, so no medication
				// appears selected.
				this.m_grdMeds.ClearSelection();
			}
			catch (Exception ex)
			{
				bool oldShowGUI = ExceptionHandler.ShowGUI;
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
				ExceptionHandler.ShowGUI = oldShowGUI;
			}
		}

		#endregion

		#region Field Properties

		public NextMDPatient Patient
		{
			get { return this.m_Patient; }
			set { this.m_Patient = value; }
		}

		/// <summary>
		/// Reads and writes the rich editor, not the hidden m_txtReply.
		/// </summary>
		public string ReplyText
		{
			get { return this.m_richTextEditor.Text; }
			set { this.m_richTextEditor.Text = value; }
		}

		public MedicationRenewalTransaction Request
		{
			get { return this.m_Request; }
			set { this.m_Request = value; }
		}

		public Dictionary<MedicationRenewalLineItem, PatientMedication> PatientMeds
		{
			get { return this.m_PatientMeds; }
			set { this.m_PatientMeds = value; }
		}

		public string SelectedEncId
		{
			get { return m_SelectedEnc; }
		}

		public AddToChartType SelectedAddToChart
		{
			get { return m_AddToChartType; }
		}

		#endregion

		#region Event Handlers
		/// <summary>
		/// Acts only on the status column, only on data rows (not header row -1), and only on link
		/// cells; cells swapped for text cells in DisplayData are ignored. Each toggle is saved
		/// immediately, so it persists even if the dialog is later cancelled.
		/// </summary>
		private void m_grdMeds_CellClick(object sender, DataGridViewCellEventArgs e)
		{
			if (e.ColumnIndex == this.m_colStatus.Index && e.RowIndex != -1 &&
				this.m_grdMeds.Rows[e.RowIndex].Cells[e.ColumnIndex].GetType().Equals(typeof(DataGridViewLinkCell)))
			{
				MedicationRenewalLineItem item = (MedicationRenewalLineItem)this.m_grdMeds.Rows[e.RowIndex].Tag;
				if (item.Status == MedicationRenewalItemStatus.Approved)
				{
					this.m_grdMeds.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = this.m_sDenied.Value;
					if (!this.m_grdMeds.Rows[e.RowIndex].HasDefaultCellStyle)
					{
						// The row gets its own cloned style before its colour changes, so the
						// grid-wide default style is left alone.
						this.m_grdMeds.Rows[e.RowIndex].DefaultCellStyle = this.m_grdMeds.DefaultCellStyle.Clone();
					}
					this.m_grdMeds.Rows[e.RowIndex].DefaultCellStyle.ForeColor = System.Drawing.Color.Silver;
					((DataGridViewLinkCell)this.m_grdMeds.Rows[e.RowIndex].Cells[e.ColumnIndex]).ActiveLinkColor = System.Drawing.Color.Silver;
					((DataGridViewLinkCell)this.m_grdMeds.Rows[e.RowIndex].Cells[e.ColumnIndex]).LinkColor = System.Drawing.Color.Silver;
					((DataGridViewLinkCell)this.m_grdMeds.Rows[e.RowIndex].Cells[e.ColumnIndex]).VisitedLinkColor = System.Drawing.Color.Silver;

					// Status is set, the item is marked dirty and saved on a fresh connection,
					// which is disposed right after Save.
					using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
					{
						item.Status = MedicationRenewalItemStatus.Denied;
						item.IsDirty = true;
						item.Save(conn, Session.CurrentUser);
					}
				}
				else
				{
					this.m_grdMeds.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = this.m_sApproved.Value;
					if (!this.m_grdMeds.Rows[e.RowIndex].HasDefaultCellStyle)
					{
						this.m_grdMeds.Rows[e.RowIndex].DefaultCellStyle = this.m_grdMeds.DefaultCellStyle.Clone();
					}
					this.m_grdMeds.Rows[e.RowIndex].DefaultCellStyle.ForeColor = System.Drawing.Color.Black;
					((DataGridViewLinkCell)this.m_grdMeds.Rows[e.RowIndex].Cells[e.ColumnIndex]).ActiveLinkColor = System.Drawing.Color.Black;
					((DataGridViewLinkCell)this.m_grdMeds.Rows[e.RowIndex].Cells[e.ColumnIndex]).LinkColor = System.Drawing.Color.Black;
					((DataGridViewLinkCell)this.m_grdMeds.Rows[e.RowIndex].Cells[e.ColumnIndex]).VisitedLinkColor = System.Drawing.Color.Black;
					using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
					{
						item.Status = MedicationRenewalItemStatus.Approved;
						item.IsDirty = true;
						item.Save(conn, Session.CurrentUser);
					}
				}
				// Clearing the current cell removes the click focus, so the next click on the same
				// cell fires again.
				this.m_grdMeds.CurrentCell = null;
			}
		}

		private void m_txtReply_TextChanged(object sender, EventArgs e)
		{
			// Both send buttons are enabled only when the editor has text that differs, ignoring
			// case, from the original. For example, original "Hello" and typed "hello" keeps them
			// disabled.
			if (this.m_richTextEditor.TextLength > 0 &&
				string.Compare(this.m_richTextEditor.Text, this.m_OriginalResposeText, System.StringComparison.InvariantCultureIgnoreCase) != 0)
			{
				this.m_btnSend.Enabled = true;
				m_btnRespondToPatient.Enabled = true;
			}
			else
			{
				this.m_btnSend.Enabled = false;
				m_btnRespondToPatient.Enabled = false;
			}
		}

		/// <summary>
		/// Shared by the hidden Send button and the toolbar button; setting DialogResult closes the
		/// modal form with OK.
		/// </summary>
		private void m_btnRespondToPatient_Click(object sender, EventArgs e)
		{
			DialogResult = System.Windows.Forms.DialogResult.OK;
		}

		/// <summary>
		/// Appends the two new-encounter items. The check mark follows the session default, and
		/// when the default is None the locked item is checked, matching m_btnSendAndChart_Click.
		/// </summary>
		private void LoadDfaultContextMenus()
		{
			//Default routing options
			m_NewEncLocked = new ToolStripMenuItem();
			m_NewEncLocked.Name = "mnuNewEncLocked";
			m_NewEncLocked.Text = "Add To New Encounter (Locked)";
			m_NewEncLocked.Checked = (this.Session.DefaultChartOption == DefaultChartOption.Locked) ? true : false;
			m_NewEncLocked.Click += new System.EventHandler(this.m_NewEncLocked_Click);
			this.contextMenuAddToChart.Items.Add(m_NewEncLocked);

			m_NewEncUnlocked = new ToolStripMenuItem();
			m_NewEncUnlocked.Name = "mnuNewEncUnlocked";
			m_NewEncUnlocked.Text = "Add To New Encounter (Unlocked)";
			m_NewEncUnlocked.Checked = (this.Session.DefaultChartOption == DefaultChartOption.Unlocked) ? true : false;
			m_NewEncUnlocked.Click += new System.EventHandler(this.m_NewEncUnlocked_Click);
			this.contextMenuAddToChart.Items.Add(m_NewEncUnlocked);

			if (this.Session.DefaultChartOption == DefaultChartOption.None)
			{
				this.m_NewEncLocked.Checked = true;
			}
		}

		private void m_NewEncUnlocked_Click(object sender, EventArgs e)
		{

			this.m_AddToChartType = AddToChartType.NewUnlocked;
			DialogResult = System.Windows.Forms.DialogResult.OK;
		}

		private void m_NewEncLocked_Click(object sender, EventArgs e)
		{

			this.m_AddToChartType = AddToChartType.NewLocked;
			DialogResult = System.Windows.Forms.DialogResult.OK;
		}

		private void m_DonotAdd_Click(object sender, EventArgs e)
		{

			this.m_AddToChartType = AddToChartType.DoNotAdd;
			DialogResult = System.Windows.Forms.DialogResult.OK;
		}

		/// <summary>
		/// Uses the session default with no menu choice; None maps to NewLocked. Any other value
		/// leaves m_AddToChartType unchanged.
		/// </summary>
		private void m_btnSendAndChart_Click(object sender, EventArgs e)
		{
			if (this.Session.DefaultChartOption == DefaultChartOption.Locked) this.m_AddToChartType = AddToChartType.NewLocked;
			else if (this.Session.DefaultChartOption == DefaultChartOption.Unlocked) this.m_AddToChartType = AddToChartType.NewUnlocked;
			else if (this.Session.DefaultChartOption == DefaultChartOption.None) this.m_AddToChartType = AddToChartType.NewLocked;
			DialogResult = System.Windows.Forms.DialogResult.OK;

		}

		/// <summary>
		/// The sender's Tag is the PatientEncounter stored on the item by RefreshAddToChart.
		/// </summary>
		private void AddToExisting(object sender, EventArgs e)
		{
			this.m_AddToChartType = AddToChartType.Existing;
			ToolStripMenuItem mi = (ToolStripMenuItem)sender;


			//Record the encounter so it can be passed back
			PatientEncounter enc = ((PatientEncounter)mi.Tag);
			this.m_SelectedEnc = enc.Id;
			DialogResult = System.Windows.Forms.DialogResult.OK;
		}

		/// <summary>
		/// Builds the drop-down in order: new-encounter items, a separator if any encounters exist,
		/// up to five unlocked encounters newest first, a separator, then "Do not add to chart".
		/// </summary>
		private void RefreshAddToChart()
		{
			LoadDfaultContextMenus();
			PatientEncounterCollection encCol;
			using( var conn = new ClientDatabaseConnection() )
			{
				encCol = new PatientEncounterCollection(conn, m_Patient.PersonId,
													Session.CurrentPracticeEmrId);
				encCol.SortByEncounterDate(ListSortDirection.Descending);


				//Add items to the context menu
				if (encCol.Count > 0)
				{
					this.m_Seperator1 = new System.Windows.Forms.ToolStripSeparator();
					this.contextMenuAddToChart.Items.Add(m_Seperator1);
				}
				// Starts at 1 and rises only when an unlocked encounter is added, so the break
				// fires after the fifth item (count 6). Locked encounters are skipped without
				// counting.
				int encBreakCount = 1;
				foreach (PatientEncounter pe in encCol)
				{
					//Only show Provider Open Encounters as Selectable
					if (pe.Locked == false)
					{
						ToolStripMenuItem miEnc = new ToolStripMenuItem();
						miEnc.Name = "Enc" + pe.Id;
						miEnc.Text = "Add To " + pe.EncounterDateTime.ToString();
						miEnc.Tag = pe;
						miEnc.Click += new System.EventHandler(AddToExisting);
						this.contextMenuAddToChart.Items.Add(miEnc);

						encBreakCount++;
					}
					if (encBreakCount > 5)
					{
						//There are more encounters but just break out for now
						break;
					}
				}

				m_Seperator2 = new System.Windows.Forms.ToolStripSeparator();
				this.contextMenuAddToChart.Items.Add(m_Seperator2);

				m_DonotAdd = new ToolStripMenuItem();
				m_DonotAdd.Name = "mnuNewEncUnlocked";
				m_DonotAdd.Text = "Do not add to chart";
				m_DonotAdd.Click += new System.EventHandler(this.m_DonotAdd_Click);
				this.contextMenuAddToChart.Items.Add(m_DonotAdd);
			}
		}
		#endregion

		protected override void Dispose( bool disposing )
		{
			if ( disposing && (components != null) )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Designer layout. m_txtReply, m_btnSend, m_btnCancel and m_btnRespondToPatient start
		/// hidden, so the visible input is the rich editor and the visible action is the split
		/// button with its drop-down.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMedRespondToPatient));
			this.panel1 = new System.Windows.Forms.Panel();
			this.m_grdMeds = new System.Windows.Forms.DataGridView();
			this.m_colStatus = new System.Windows.Forms.DataGridViewLinkColumn();
			this.m_colMedication = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colDose = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colStarted = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_lblMedications = new System.Windows.Forms.Label();
			this.panel2 = new System.Windows.Forms.Panel();
			this.m_richTextEditor = new RichTextEditor();
			this.m_txtReply = new System.Windows.Forms.TextBox();
			this.contextMenuDefaultResponses1 = new GalraNo.GaldaRel.UI.ContextMenuDefaultResponses();
			this.m_lblReplyCaption = new System.Windows.Forms.Label();
			this.m_btnCancel = new System.Windows.Forms.Button();
			this.m_btnSend = new System.Windows.Forms.Button();
			this.panel3 = new System.Windows.Forms.Panel();
			this.label1 = new System.Windows.Forms.Label();
			this.lblPhone = new System.Windows.Forms.Label();
			this.lblDOB = new System.Windows.Forms.Label();
			this.m_lblToCaption = new System.Windows.Forms.Label();
			this.lblAddress = new System.Windows.Forms.Label();
			this.m_lblPatientWorkPhone = new System.Windows.Forms.Label();
			this.m_lblPatientHomePhone = new System.Windows.Forms.Label();
			this.m_lblPatientDOB = new System.Windows.Forms.Label();
			this.m_lblPatientName = new System.Windows.Forms.Label();
			this.m_lblPatientCityStateZip = new System.Windows.Forms.Label();
			this.m_lblPatientAddress = new System.Windows.Forms.Label();
			this.m_sApproved = new LocalizableString();
			this.m_sDenied = new LocalizableString();
			this.contextMenuAddToChart = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.m_btnSendAndChart = new System.Windows.Forms.ToolStripSplitButton();
			this.toolStrip1 = new System.Windows.Forms.ToolStrip();
			this.m_btnRespondToPatient = new System.Windows.Forms.ToolStripButton();
			this.panel1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.m_grdMeds)).BeginInit();
			this.panel2.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.m_richTextEditor)).BeginInit();
			this.panel3.SuspendLayout();
			this.toolStrip1.SuspendLayout();
			this.SuspendLayout();
			// 
			// panel1
			// 
			this.panel1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.panel1.Controls.Add(this.m_grdMeds);
			this.panel1.Controls.Add(this.m_lblMedications);
			this.panel1.Location = new System.Drawing.Point(3, 161);
			this.panel1.Margin = new System.Windows.Forms.Padding(2);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(577, 114);
			this.panel1.TabIndex = 3;
			// 
			// m_grdMeds
			// 
			this.m_grdMeds.AllowUserToAddRows = false;
			this.m_grdMeds.AllowUserToDeleteRows = false;
			this.m_grdMeds.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.m_grdMeds.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.m_grdMeds.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.m_colStatus,
            this.m_colMedication,
            this.m_colDose,
            this.m_colStarted});
			this.m_grdMeds.GridColor = System.Drawing.Color.DarkGray;
			this.m_grdMeds.Location = new System.Drawing.Point(0, 17);
			this.m_grdMeds.Margin = new System.Windows.Forms.Padding(2);
			this.m_grdMeds.Name = "m_grdMeds";
			this.m_grdMeds.ReadOnly = true;
			this.m_grdMeds.RowHeadersVisible = false;
			this.m_grdMeds.RowTemplate.Height = 24;
			this.m_grdMeds.Size = new System.Drawing.Size(577, 95);
			this.m_grdMeds.TabIndex = 0;
			this.m_grdMeds.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.m_grdMeds_CellClick);
			// 
			// m_colStatus
			// 
			this.m_colStatus.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			this.m_colStatus.Frozen = true;
			this.m_colStatus.HeaderText = "Renewal Status";
			this.m_colStatus.Name = "m_colStatus";
			this.m_colStatus.ReadOnly = true;
			this.m_colStatus.Resizable = System.Windows.Forms.DataGridViewTriState.True;
			this.m_colStatus.TrackVisitedState = false;
			// 
			// m_colMedication
			// 
			this.m_colMedication.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			this.m_colMedication.HeaderText = "Medication";
			this.m_colMedication.Name = "m_colMedication";
			this.m_colMedication.ReadOnly = true;
			// 
			// m_colDose
			// 
			this.m_colDose.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
			this.m_colDose.HeaderText = "Dose";
			this.m_colDose.Name = "m_colDose";
			this.m_colDose.ReadOnly = true;
			this.m_colDose.Width = 57;
			// 
			// m_colStarted
			// 
			this.m_colStarted.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
			this.m_colStarted.HeaderText = "Requested";
			this.m_colStarted.Name = "m_colStarted";
			this.m_colStarted.ReadOnly = true;
			this.m_colStarted.Width = 84;
			// 
			// m_lblMedications
			// 
			this.m_lblMedications.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_lblMedications.Location = new System.Drawing.Point(2, 0);
			this.m_lblMedications.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
			this.m_lblMedications.Name = "m_lblMedications";
			this.m_lblMedications.Size = new System.Drawing.Size(92, 22);
			this.m_lblMedications.TabIndex = 7;
			this.m_lblMedications.Text = "Medications:";
			// 
			// panel2
			// 
			this.panel2.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.panel2.Controls.Add(this.m_richTextEditor);
			this.panel2.Controls.Add(this.m_txtReply);
			this.panel2.Controls.Add(this.m_lblReplyCaption);
			this.panel2.Location = new System.Drawing.Point(3, 277);
			this.panel2.Margin = new System.Windows.Forms.Padding(2);
			this.panel2.Name = "panel2";
			this.panel2.Size = new System.Drawing.Size(577, 226);
			this.panel2.TabIndex = 0;
			// 
			// m_richTextEditor
			// 
			this.m_richTextEditor.AllowDrop = true;
			this.m_richTextEditor.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
						| System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
			this.m_richTextEditor.AutoAddNewLine = false;
			this.m_richTextEditor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.m_richTextEditor.CurrentCategory = GalraNo.GaldaRel.Practice.DefaultResponseCategory.Messages;
			this.m_richTextEditor.InitialDockingState = GalraNo.GaldaRel.UI.RichTextEditor.DockedLocation.enFloatLeft;
			this.m_richTextEditor.Location = new System.Drawing.Point(0, 18);
			this.m_richTextEditor.Margin = new System.Windows.Forms.Padding(4);
			this.m_richTextEditor.MaxLength = 214748364;
			this.m_richTextEditor.Name = "m_richTextEditor";
			this.m_richTextEditor.ReadOnly = false;
			this.m_richTextEditor.SelectedText = "";
			this.m_richTextEditor.SelectionLength = 0;
			this.m_richTextEditor.SelectionStart = 0;
			this.m_richTextEditor.Size = new System.Drawing.Size(577, 205);
			this.m_richTextEditor.TabIndex = 2;
			this.m_richTextEditor.VariablesSubstituionData = null;
			// 
			// m_txtReply
			// 
			this.m_txtReply.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.m_txtReply.ContextMenuStrip = this.contextMenuDefaultResponses1;
			this.m_txtReply.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_txtReply.Location = new System.Drawing.Point(77, 31);
			this.m_txtReply.Margin = new System.Windows.Forms.Padding(2);
			this.m_txtReply.MaxLength = int.MaxValue;
			this.m_txtReply.Multiline = true;
			this.m_txtReply.Name = "m_txtReply";
			this.m_txtReply.Size = new System.Drawing.Size(487, 169);
			this.m_txtReply.TabIndex = 1;
			this.m_txtReply.Text = "Enter your reply to the patient here.";
			this.m_txtReply.Visible = false;
			this.m_txtReply.TextChanged += new System.EventHandler(this.m_txtReply_TextChanged);
			// 
			// contextMenuDefaultResponses1
			// 
			this.contextMenuDefaultResponses1.CurrentLocation = null;
			this.contextMenuDefaultResponses1.CurrentPerson = null;
			this.contextMenuDefaultResponses1.CurrentProvider = null;
			this.contextMenuDefaultResponses1.Name = "contextMenuDefaultResponses1";
			this.contextMenuDefaultResponses1.Size = new System.Drawing.Size(61, 4);
			// 
			// m_lblReplyCaption
			// 
			this.m_lblReplyCaption.AutoSize = true;
			this.m_lblReplyCaption.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_lblReplyCaption.Location = new System.Drawing.Point(3, 0);
			this.m_lblReplyCaption.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
			this.m_lblReplyCaption.Name = "m_lblReplyCaption";
			this.m_lblReplyCaption.Size = new System.Drawing.Size(41, 15);
			this.m_lblReplyCaption.TabIndex = 0;
			this.m_lblReplyCaption.Text = "Reply:";
			// 
			// m_btnCancel
			// 
			this.m_btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.m_btnCancel.Location = new System.Drawing.Point(505, 473);
			this.m_btnCancel.Margin = new System.Windows.Forms.Padding(2);
			this.m_btnCancel.Name = "m_btnCancel";
			this.m_btnCancel.Size = new System.Drawing.Size(75, 23);
			this.m_btnCancel.TabIndex = 2;
			this.m_btnCancel.Text = "Cancel";
			this.m_btnCancel.UseVisualStyleBackColor = true;
			this.m_btnCancel.Visible = false;
			// 
			// m_btnSend
			// 
			this.m_btnSend.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.m_btnSend.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.m_btnSend.Enabled = false;
			this.m_btnSend.Location = new System.Drawing.Point(426, 473);
			this.m_btnSend.Margin = new System.Windows.Forms.Padding(2);
			this.m_btnSend.Name = "m_btnSend";
			this.m_btnSend.Size = new System.Drawing.Size(75, 23);
			this.m_btnSend.TabIndex = 1;
			this.m_btnSend.Text = "Send";
			this.m_btnSend.UseVisualStyleBackColor = true;
			this.m_btnSend.Visible = false;
			// 
			// panel3
			// 
			this.panel3.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.panel3.Controls.Add(this.label1);
			this.panel3.Controls.Add(this.lblPhone);
			this.panel3.Controls.Add(this.lblDOB);
			this.panel3.Controls.Add(this.m_lblToCaption);
			this.panel3.Controls.Add(this.lblAddress);
			this.panel3.Controls.Add(this.m_lblPatientWorkPhone);
			this.panel3.Controls.Add(this.m_lblPatientHomePhone);
			this.panel3.Controls.Add(this.m_lblPatientDOB);
			this.panel3.Controls.Add(this.m_lblPatientName);
			this.panel3.Controls.Add(this.m_lblPatientCityStateZip);
			this.panel3.Controls.Add(this.m_lblPatientAddress);
			this.panel3.Location = new System.Drawing.Point(3, 41);
			this.panel3.Margin = new System.Windows.Forms.Padding(2);
			this.panel3.Name = "panel3";
			this.panel3.Size = new System.Drawing.Size(577, 119);
			this.panel3.TabIndex = 12;
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.label1.Location = new System.Drawing.Point(317, 26);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(119, 13);
			this.label1.TabIndex = 12;
			this.label1.Text = "Work phone phone:";
			// 
			// lblPhone
			// 
			this.lblPhone.AutoSize = true;
			this.lblPhone.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblPhone.Location = new System.Drawing.Point(317, 1);
			this.lblPhone.Name = "lblPhone";
			this.lblPhone.Size = new System.Drawing.Size(82, 13);
			this.lblPhone.TabIndex = 12;
			this.lblPhone.Text = "Home phone:";
			// 
			// lblDOB
			// 
			this.lblDOB.AutoSize = true;
			this.lblDOB.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblDOB.Location = new System.Drawing.Point(317, 54);
			this.lblDOB.Name = "lblDOB";
			this.lblDOB.Size = new System.Drawing.Size(82, 13);
			this.lblDOB.TabIndex = 12;
			this.lblDOB.Text = "Date of birth:";
			// 
			// m_lblToCaption
			// 
			this.m_lblToCaption.AutoSize = true;
			this.m_lblToCaption.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_lblToCaption.Location = new System.Drawing.Point(2, 0);
			this.m_lblToCaption.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
			this.m_lblToCaption.Name = "m_lblToCaption";
			this.m_lblToCaption.Size = new System.Drawing.Size(23, 15);
			this.m_lblToCaption.TabIndex = 13;
			this.m_lblToCaption.Text = "To:";
			// 
			// lblAddress
			// 
			this.lblAddress.AutoSize = true;
			this.lblAddress.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblAddress.Location = new System.Drawing.Point(2, 26);
			this.lblAddress.Name = "lblAddress";
			this.lblAddress.Size = new System.Drawing.Size(56, 13);
			this.lblAddress.TabIndex = 12;
			this.lblAddress.Text = "Address:";
			// 
			// m_lblPatientWorkPhone
			// 
			this.m_lblPatientWorkPhone.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.m_lblPatientWorkPhone.Location = new System.Drawing.Point(435, 27);
			this.m_lblPatientWorkPhone.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
			this.m_lblPatientWorkPhone.Name = "m_lblPatientWorkPhone";
			this.m_lblPatientWorkPhone.Size = new System.Drawing.Size(119, 12);
			this.m_lblPatientWorkPhone.TabIndex = 11;
			this.m_lblPatientWorkPhone.Text = "(123) 456-7890 (W)";
			// 
			// m_lblPatientHomePhone
			// 
			this.m_lblPatientHomePhone.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.m_lblPatientHomePhone.Location = new System.Drawing.Point(435, 1);
			this.m_lblPatientHomePhone.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
			this.m_lblPatientHomePhone.Name = "m_lblPatientHomePhone";
			this.m_lblPatientHomePhone.Size = new System.Drawing.Size(146, 12);
			this.m_lblPatientHomePhone.TabIndex = 10;
			this.m_lblPatientHomePhone.Text = "(123) 456-7890 (H)";
			// 
			// m_lblPatientDOB
			// 
			this.m_lblPatientDOB.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.m_lblPatientDOB.Location = new System.Drawing.Point(435, 55);
			this.m_lblPatientDOB.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
			this.m_lblPatientDOB.Name = "m_lblPatientDOB";
			this.m_lblPatientDOB.Size = new System.Drawing.Size(72, 12);
			this.m_lblPatientDOB.TabIndex = 9;
			this.m_lblPatientDOB.Text = "12/13/1969";
			// 
			// m_lblPatientName
			// 
			this.m_lblPatientName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.m_lblPatientName.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold);
			this.m_lblPatientName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.m_lblPatientName.Location = new System.Drawing.Point(55, 0);
			this.m_lblPatientName.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
			this.m_lblPatientName.Name = "m_lblPatientName";
			this.m_lblPatientName.Size = new System.Drawing.Size(258, 21);
			this.m_lblPatientName.TabIndex = 6;
			this.m_lblPatientName.Text = "<Smith, John>";
			// 
			// m_lblPatientCityStateZip
			// 
			this.m_lblPatientCityStateZip.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.m_lblPatientCityStateZip.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.m_lblPatientCityStateZip.Location = new System.Drawing.Point(55, 39);
			this.m_lblPatientCityStateZip.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
			this.m_lblPatientCityStateZip.Name = "m_lblPatientCityStateZip";
			this.m_lblPatientCityStateZip.Size = new System.Drawing.Size(258, 12);
			this.m_lblPatientCityStateZip.TabIndex = 8;
			this.m_lblPatientCityStateZip.Text = "Anytown, ST 00000";
			// 
			// m_lblPatientAddress
			// 
			this.m_lblPatientAddress.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.m_lblPatientAddress.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.m_lblPatientAddress.Location = new System.Drawing.Point(55, 26);
			this.m_lblPatientAddress.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
			this.m_lblPatientAddress.Name = "m_lblPatientAddress";
			this.m_lblPatientAddress.Size = new System.Drawing.Size(258, 13);
			this.m_lblPatientAddress.TabIndex = 7;
			this.m_lblPatientAddress.Text = "123 Sycamore Lane";
			// 
			// m_sApproved
			// 
			this.m_sApproved.Description = null;
			this.m_sApproved.Value = "Approved";
			// 
			// m_sDenied
			// 
			this.m_sDenied.Description = null;
			this.m_sDenied.Value = "Denied";
			// 
			// contextMenuAddToChart
			// 
			this.contextMenuAddToChart.Name = "contextMenuAddToChart";
			this.contextMenuAddToChart.OwnerItem = this.m_btnSendAndChart;
			this.contextMenuAddToChart.Size = new System.Drawing.Size(61, 4);
			// 
			// m_btnSendAndChart
			// 
			this.m_btnSendAndChart.DropDown = this.contextMenuAddToChart;
			this.m_btnSendAndChart.Font = new System.Drawing.Font("Arial", 7.2F);
			this.m_btnSendAndChart.Image = global::GalraNo.NextMD.UI.Properties.Resources.imgSendMsg_16x16;
			this.m_btnSendAndChart.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.m_btnSendAndChart.Name = "m_btnSendAndChart";
			this.m_btnSendAndChart.Size = new System.Drawing.Size(86, 33);
			this.m_btnSendAndChart.Text = "Send && Chart";
			this.m_btnSendAndChart.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
			this.m_btnSendAndChart.ToolTipText = "Send & Chart";
			// 
			// toolStrip1
			// 
			this.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
			this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_btnRespondToPatient,
            this.m_btnSendAndChart});
			this.toolStrip1.Location = new System.Drawing.Point(0, 0);
			this.toolStrip1.Name = "toolStrip1";
			this.toolStrip1.Size = new System.Drawing.Size(583, 36);
			this.toolStrip1.TabIndex = 14;
			this.toolStrip1.Text = "toolStrip1";
			// 
			// m_btnRespondToPatient
			// 
			this.m_btnRespondToPatient.Font = new System.Drawing.Font("Arial", 7.2F);
			this.m_btnRespondToPatient.Image = global::GalraNo.NextMD.UI.Properties.Resources.imgSendMsg_16x16;
			this.m_btnRespondToPatient.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.m_btnRespondToPatient.Name = "m_btnRespondToPatient";
			this.m_btnRespondToPatient.Size = new System.Drawing.Size(36, 33);
			this.m_btnRespondToPatient.Text = "Send";
			this.m_btnRespondToPatient.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
			this.m_btnRespondToPatient.Visible = false;
			// 
			// frmMedRespondToPatient
			// 
			this.AcceptButton = this.m_btnSend;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.m_btnCancel;
			this.ClientSize = new System.Drawing.Size(583, 504);
			this.Controls.Add(this.toolStrip1);
			this.Controls.Add(this.m_btnSend);
			this.Controls.Add(this.m_btnCancel);
			this.Controls.Add(this.panel3);
			this.Controls.Add(this.panel2);
			this.Controls.Add(this.panel1);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Margin = new System.Windows.Forms.Padding(2);
			this.Name = "frmMedRespondToPatient";
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Respond to Patient";
			this.panel1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.m_grdMeds)).EndInit();
			this.panel2.ResumeLayout(false);
			this.panel2.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.m_richTextEditor)).EndInit();
			this.panel3.ResumeLayout(false);
			this.panel3.PerformLayout();
			this.toolStrip1.ResumeLayout(false);
			this.toolStrip1.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		#region Private Members

		private System.ComponentModel.IContainer components;
		private Panel panel1;
		private Label m_lblMedications;
		private Panel panel2;
		private TextBox m_txtReply;
		private Label m_lblReplyCaption;
		private Button m_btnCancel;
		private Button m_btnSend;
		private Panel panel3;
		private Label m_lblPatientWorkPhone;
		private Label m_lblPatientHomePhone;
		private Label m_lblPatientDOB;
		private Label m_lblPatientCityStateZip;
		private Label m_lblPatientAddress;
		private Label m_lblPatientName;
		private DataGridView m_grdMeds;
		/// <summary>
		/// Supplies the Approved and Denied status text; DisplayData and m_grdMeds_CellClick read
		/// its Value.
		/// </summary>
		private LocalizableString m_sApproved;
		private LocalizableString m_sDenied;
		private Label m_lblToCaption;
		private ContextMenuDefaultResponses contextMenuDefaultResponses1;
		private RichTextEditor m_richTextEditor;
		private Label lblDOB;
		private Label lblAddress;
		private Label lblPhone;
		private Label label1;
		/// <summary>
		/// A link column, so its cells are clickable unless DisplayData replaces them with text
		/// cells.
		/// </summary>
		private DataGridViewLinkColumn m_colStatus;
		private DataGridViewTextBoxColumn m_colMedication;
		private DataGridViewTextBoxColumn m_colDose;
		private DataGridViewTextBoxColumn m_colStarted;
		private ContextMenuStrip contextMenuAddToChart;
		private ToolStripSplitButton m_btnSendAndChart;
		private ToolStrip toolStrip1;
		private ToolStripButton m_btnRespondToPatient;
		#endregion
	}
}
