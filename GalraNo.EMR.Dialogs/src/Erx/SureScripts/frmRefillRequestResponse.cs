/*
 * Shows one pharmacy refill request and collects an approval or a denial for it. The caller picks
 * the mode through the constructor, hands in the request as a ListViewItem through RequestData
 * before the form loads, and reads the answer back from that item's Tag, an
 * UnmatchedRefillRequest, after OK. On load, SetUpDisplay copies sub-item columns into labels and
 * reveals the controls for the chosen mode, and in deny mode FillDenialCombo then builds the
 * reason list. btnOK_Click writes either the denial code or the total fill count, plus the note,
 * into the request's ResponseData.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.Controls;


namespace GalraNo.Erx.SureScripts
{
	public class frmRefillRequestResponse : Form
	{
		private IContainer components;
		private Label label2;
		private MaskedTextBox mskRefillAmount;
		private Label lbGrantDeny;
		private Label label1;
		private Label lbRequest;
		private ComboBox cmbDenialReason;
		private Label lbLastFill;
		private Button btnOK;
		private TextBox tbComments;
		private Button btnCancel;
		private GroupBox grpResponse;
		private Label lbFrom;
		private TextBox tbPharmacyNote;
		private Label lbLastFillData;
		private Label lbFromData;
		private Label lbRefillsData;
		private Label lbDaysData;
		private GalraNo.Controls.GradientPanel gradientPanel1;
		private Label lbQtyData;
		private Label lbRequestData;
		private Label lblQty;
		private Label lbDays;
		private Label lbRefillReq;
		private Label lbTotalFills;
		private MaskedTextBox mskFillTotal;
		private ToolTip toolTip1;

		/// <summary>
		/// Set once in the constructor; it selects which response layout SetUpDisplay shows and
		/// which ResponseData field btnOK_Click fills.
		/// </summary>
		private bool bDenyMode;
		/// <summary>
		/// Holds the last text built by CatchHandler, or the message of a failure while showing
		/// that text.
		/// </summary>
		private string ErrorMessage;
		/// <summary>
		/// SetUpDisplay reads this row's sub-items by fixed index, and its Tag must hold an
		/// UnmatchedRefillRequest or the casts in SetUpDisplay and btnOK_Click throw.
		/// </summary>
		private ListViewItem lvi;

		#region IDisposable Implementation

		/// <summary>
		/// Cleans up and unused resources.
		/// </summary>
		/// <param name="disposing"></param>
		protected override void Dispose(bool disposing)
		{
			if(disposing && components != null)
			{
				components.Dispose();
			}

			base.Dispose( disposing );
		}

		#endregion

		#region Methods

		/// <summary>
		/// The response group, its inputs and the OK button start hidden, and only SetUpDisplay
		/// reveals them. The denial combo and the refill box share one position, and only one of
		/// them is shown per mode. The note to the pharmacy is capped at 70 characters.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new Container();
			this.label2 = new Label();
			this.mskRefillAmount = new MaskedTextBox();
			this.lbGrantDeny = new Label();
			this.label1 = new Label();
			this.lbRequest = new Label();
			this.cmbDenialReason = new ComboBox();
			this.lbLastFill = new Label();
			this.btnOK = new Button();
			this.tbComments = new TextBox();
			this.btnCancel = new Button();
			this.grpResponse = new GroupBox();
			this.mskFillTotal = new MaskedTextBox();
			this.lbTotalFills = new Label();
			this.lbFrom = new Label();
			this.tbPharmacyNote = new TextBox();
			this.lbLastFillData = new Label();
			this.lbFromData = new Label();
			this.lbRefillsData = new Label();
			this.lbDaysData = new Label();
			this.gradientPanel1 = new GalraNo.Controls.GradientPanel();
			this.lbQtyData = new Label();
			this.lbRequestData = new Label();
			this.lblQty = new Label();
			this.lbDays = new Label();
			this.lbRefillReq = new Label();
			this.toolTip1 = new ToolTip(this.components);

			this.grpResponse.SuspendLayout();
			this.gradientPanel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.Location = new Point(15, 54);
			this.label2.Name = "label2";
			this.label2.Size = new Size(99, 13);
			this.label2.TabIndex = 4;
			this.label2.Text = "Note To Pharmacy:";
			// 
			// mskRefillAmount
			// 
			this.mskRefillAmount.Font = new Font("Tahoma", 10F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
			this.mskRefillAmount.ForeColor = Color.FromArgb(((int)(((byte)(46)))), ((int)(((byte)(35)))), ((int)(((byte)(182)))));
			this.mskRefillAmount.Location = new Point(122, 28);
			this.mskRefillAmount.Mask = "00";
			this.mskRefillAmount.Name = "mskRefillAmount";
			this.mskRefillAmount.Size = new Size(26, 24);
			this.mskRefillAmount.TabIndex = 3;
			this.mskRefillAmount.Visible = false;
			this.mskRefillAmount.TextChanged += new EventHandler(this.mskRefillAmount_TextChanged);
			// 
			// lbGrantDeny
			// 
			this.lbGrantDeny.AutoSize = true;
			this.lbGrantDeny.Location = new Point(36, 32);
			this.lbGrantDeny.Name = "lbGrantDeny";
			this.lbGrantDeny.Size = new Size(79, 13);
			this.lbGrantDeny.TabIndex = 2;
			this.lbGrantDeny.Text = "Refills Granted:";
			this.lbGrantDeny.Visible = false;
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.BackColor = Color.Transparent;
			this.label1.Location = new Point(7, 195);
			this.label1.Name = "label1";
			this.label1.Size = new Size(109, 13);
			this.label1.TabIndex = 6;
			this.label1.Text = "Note From Pharmacy:";
			// 
			// lbRequest
			// 
			this.lbRequest.AutoSize = true;
			this.lbRequest.BackColor = Color.Transparent;
			this.lbRequest.Location = new Point(12, 13);
			this.lbRequest.Name = "lbRequest";
			this.lbRequest.Size = new Size(50, 13);
			this.lbRequest.TabIndex = 5;
			this.lbRequest.Text = "Request:";
			// 
			// cmbDenialReason
			// 
			this.cmbDenialReason.DropDownStyle = ComboBoxStyle.DropDownList;
			this.cmbDenialReason.FormattingEnabled = true;
			this.cmbDenialReason.Location = new Point(122, 28);
			this.cmbDenialReason.Name = "cmbDenialReason";
			this.cmbDenialReason.Size = new Size(337, 21);
			this.cmbDenialReason.TabIndex = 0;
			this.cmbDenialReason.Visible = false;
			// 
			// lbLastFill
			// 
			this.lbLastFill.AutoSize = true;
			this.lbLastFill.BackColor = Color.Transparent;
			this.lbLastFill.Location = new Point(5, 164);
			this.lbLastFill.Name = "lbLastFill";
			this.lbLastFill.Size = new Size(57, 13);
			this.lbLastFill.TabIndex = 7;
			this.lbLastFill.Text = "Last Filled:";
			// 
			// btnOK
			// 
			this.btnOK.DialogResult = DialogResult.OK;
			this.btnOK.Location = new Point(321, 477);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new Size(79, 23);
			this.btnOK.TabIndex = 4;
			this.btnOK.Text = "OK";
			this.btnOK.UseVisualStyleBackColor = true;
			this.btnOK.Visible = false;
			this.btnOK.Click += new EventHandler(this.btnOK_Click);
			// 
			// tbComments
			// 
			this.tbComments.Font = new Font("Tahoma", 10F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
			this.tbComments.ForeColor = Color.FromArgb(((int)(((byte)(46)))), ((int)(((byte)(35)))), ((int)(((byte)(182)))));
			this.tbComments.Location = new Point(36, 72);
			this.tbComments.MaxLength = 70;
			this.tbComments.Multiline = true;
			this.tbComments.Name = "tbComments";
			this.tbComments.ScrollBars = ScrollBars.Vertical;
			this.tbComments.Size = new Size(423, 108);
			this.tbComments.TabIndex = 1;
			this.tbComments.Visible = false;
			// 
			// btnCancel
			// 
			this.btnCancel.DialogResult = DialogResult.Cancel;
			this.btnCancel.Location = new Point(406, 477);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new Size(79, 23);
			this.btnCancel.TabIndex = 3;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			// 
			// grpResponse
			// 
			this.grpResponse.BackColor = Color.Transparent;
			this.grpResponse.Controls.Add(this.mskFillTotal);
			this.grpResponse.Controls.Add(this.lbTotalFills);
			this.grpResponse.Controls.Add(this.label2);
			this.grpResponse.Controls.Add(this.mskRefillAmount);
			this.grpResponse.Controls.Add(this.lbGrantDeny);
			this.grpResponse.Controls.Add(this.cmbDenialReason);
			this.grpResponse.Controls.Add(this.tbComments);
			this.grpResponse.Location = new Point(12, 277);
			this.grpResponse.Name = "grpResponse";
			this.grpResponse.Size = new Size(475, 189);
			this.grpResponse.TabIndex = 2;
			this.grpResponse.TabStop = false;
			this.grpResponse.Text = "Response";
			this.grpResponse.Visible = false;
			// 
			// mskFillTotal
			// 
			this.mskFillTotal.Font = new Font("Tahoma", 10F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
			this.mskFillTotal.Location = new Point(235, 28);
			this.mskFillTotal.Mask = "000";
			this.mskFillTotal.Name = "mskFillTotal";
			this.mskFillTotal.ReadOnly = true;
			this.mskFillTotal.Size = new Size(26, 24);
			this.mskFillTotal.TabIndex = 6;
			// 
			// lbTotalFills
			// 
			this.lbTotalFills.AutoSize = true;
			this.lbTotalFills.Location = new Point(175, 32);
			this.lbTotalFills.Name = "lbTotalFills";
			this.lbTotalFills.Size = new Size(54, 13);
			this.lbTotalFills.TabIndex = 5;
			this.lbTotalFills.Text = "Total Fills:";
			// 
			// lbFrom
			// 
			this.lbFrom.AutoSize = true;
			this.lbFrom.BackColor = Color.Transparent;
			this.lbFrom.Location = new Point(29, 115);
			this.lbFrom.Name = "lbFrom";
			this.lbFrom.Size = new Size(33, 13);
			this.lbFrom.TabIndex = 8;
			this.lbFrom.Text = "From:";
			// 
			// tbPharmacyNote
			// 
			this.tbPharmacyNote.BackColor = SystemColors.Info;
			this.tbPharmacyNote.Location = new Point(48, 212);
			this.tbPharmacyNote.Multiline = true;
			this.tbPharmacyNote.Name = "tbPharmacyNote";
			this.tbPharmacyNote.ReadOnly = true;
			this.tbPharmacyNote.Size = new Size(423, 59);
			this.tbPharmacyNote.TabIndex = 18;
			// 
			// lbLastFillData
			// 
			this.lbLastFillData.AutoSize = true;
			this.lbLastFillData.BackColor = Color.Transparent;
			this.lbLastFillData.Location = new Point(63, 164);
			this.lbLastFillData.Name = "lbLastFillData";
			this.lbLastFillData.Size = new Size(35, 13);
			this.lbLastFillData.TabIndex = 17;
			this.lbLastFillData.Text = "label7";
			// 
			// lbFromData
			// 
			this.lbFromData.AutoSize = true;
			this.lbFromData.BackColor = Color.Transparent;
			this.lbFromData.Location = new Point(63, 115);
			this.lbFromData.Name = "lbFromData";
			this.lbFromData.Size = new Size(35, 13);
			this.lbFromData.TabIndex = 16;
			this.lbFromData.Text = "label6";
			// 
			// lbRefillsData
			// 
			this.lbRefillsData.AutoSize = true;
			this.lbRefillsData.BackColor = Color.Transparent;
			this.lbRefillsData.Location = new Point(389, 82);
			this.lbRefillsData.Name = "lbRefillsData";
			this.lbRefillsData.Size = new Size(35, 13);
			this.lbRefillsData.TabIndex = 15;
			this.lbRefillsData.Text = "label5";
			// 
			// lbDaysData
			// 
			this.lbDaysData.AutoSize = true;
			this.lbDaysData.BackColor = Color.Transparent;
			this.lbDaysData.Location = new Point(222, 82);
			this.lbDaysData.Name = "lbDaysData";
			this.lbDaysData.Size = new Size(35, 13);
			this.lbDaysData.TabIndex = 14;
			this.lbDaysData.Text = "label4";
			// 
			// gradientPanel1
			// 
			this.gradientPanel1.ColorBegin = Color.White;
			this.gradientPanel1.ColorEnd = Color.LightSteelBlue;
			this.gradientPanel1.Controls.Add(this.tbPharmacyNote);
			this.gradientPanel1.Controls.Add(this.lbLastFillData);
			this.gradientPanel1.Controls.Add(this.lbFromData);
			this.gradientPanel1.Controls.Add(this.lbRefillsData);
			this.gradientPanel1.Controls.Add(this.lbDaysData);
			this.gradientPanel1.Controls.Add(this.lbQtyData);
			this.gradientPanel1.Controls.Add(this.lbRequestData);
			this.gradientPanel1.Controls.Add(this.lblQty);
			this.gradientPanel1.Controls.Add(this.lbDays);
			this.gradientPanel1.Controls.Add(this.lbRefillReq);
			this.gradientPanel1.Controls.Add(this.lbFrom);
			this.gradientPanel1.Controls.Add(this.lbLastFill);
			this.gradientPanel1.Controls.Add(this.label1);
			this.gradientPanel1.Controls.Add(this.lbRequest);
			this.gradientPanel1.Controls.Add(this.btnOK);
			this.gradientPanel1.Controls.Add(this.btnCancel);
			this.gradientPanel1.Controls.Add(this.grpResponse);
			this.gradientPanel1.Dock = DockStyle.Fill;
			this.gradientPanel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.BackwardDiagonal;
			this.gradientPanel1.Location = new Point(0, 0);
			this.gradientPanel1.MatchParentSize = false;
			this.gradientPanel1.Name = "gradientPanel1";
			this.gradientPanel1.NGBorderBeginColor = Color.Black;
			this.gradientPanel1.NGBorderWidth = 1;
			this.gradientPanel1.RoundedEdgeRadius = 0;
			this.gradientPanel1.Size = new Size(500, 509);
			this.gradientPanel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientPanel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientPanel1.TabIndex = 1;
			// 
			// lbQtyData
			// 
			this.lbQtyData.AutoSize = true;
			this.lbQtyData.BackColor = Color.Transparent;
			this.lbQtyData.Location = new Point(63, 82);
			this.lbQtyData.Name = "lbQtyData";
			this.lbQtyData.Size = new Size(35, 13);
			this.lbQtyData.TabIndex = 13;
			this.lbQtyData.Text = "label3";
			// 
			// lbRequestData
			// 
			this.lbRequestData.BackColor = Color.Transparent;
			this.lbRequestData.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
			this.lbRequestData.Location = new Point(63, 14);
			this.lbRequestData.Name = "lbRequestData";
			this.lbRequestData.Size = new Size(388, 60);
			this.lbRequestData.TabIndex = 12;
			this.lbRequestData.Text = "label3";
			// 
			// lblQty
			// 
			this.lblQty.AutoSize = true;
			this.lblQty.BackColor = Color.Transparent;
			this.lblQty.Location = new Point(13, 82);
			this.lblQty.Name = "lblQty";
			this.lblQty.Size = new Size(49, 13);
			this.lblQty.TabIndex = 11;
			this.lblQty.Text = "Quantity:";
			// 
			// lbDays
			// 
			this.lbDays.AutoSize = true;
			this.lbDays.BackColor = Color.Transparent;
			this.lbDays.Location = new Point(146, 82);
			this.lbDays.Name = "lbDays";
			this.lbDays.Size = new Size(69, 13);
			this.lbDays.TabIndex = 10;
			this.lbDays.Text = "Days Supply:";
			// 
			// lbRefillReq
			// 
			this.lbRefillReq.AutoSize = true;
			this.lbRefillReq.BackColor = Color.Transparent;
			this.lbRefillReq.Location = new Point(289, 82);
			this.lbRefillReq.Name = "lbRefillReq";
			this.lbRefillReq.Size = new Size(93, 13);
			this.lbRefillReq.TabIndex = 9;
			this.lbRefillReq.Text = "Refills Requested:";
			// 
			// frmRefillRequestResponse
			// 
			this.AutoScaleDimensions = new SizeF(6F, 13F);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.ClientSize = new Size(500, 509);
			this.Controls.Add(this.gradientPanel1);
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmRefillRequestResponse";
			this.ShowInTaskbar = false;
			this.StartPosition = FormStartPosition.CenterParent;
			this.Text = "frmRefillRequestResponse";
			this.Load += new EventHandler(this.RequestOther_Load);
			this.grpResponse.ResumeLayout(false);
			this.grpResponse.PerformLayout();
			this.gradientPanel1.ResumeLayout(false);
			this.gradientPanel1.PerformLayout();
			this.ResumeLayout(false);

		}

		/// <summary>
		/// Defaults to approve mode.
		/// </summary>
		public frmRefillRequestResponse()
			: this(false)
		{
		}

		public frmRefillRequestResponse(bool bDeny)
		{
			this.InitializeComponent();
			this.bDenyMode = bDeny;
			// The constant is always true, so the designer's white-to-steel-blue gradient is
			// replaced by a flat control color.
			const bool debugColors = true;
			if(debugColors)
			{
				this.gradientPanel1.ColorBegin = SystemColors.Control;
				this.gradientPanel1.ColorEnd = SystemColors.Control;
			}
		}

		/// <summary>
		/// Builds "function\nmessage", or "function: No message" when no exception is given, then
		/// stores it and shows it. If showing it fails, the failure's own message is stored
		/// instead.
		/// </summary>
		private void CatchHandler(Exception eEx, string sFunction)
		{
			try
			{
				string errorMessage = 
					eEx == null ? 
					sFunction + ": No message" :
					string.Format("{0}\n{1}", sFunction, eEx.Message);
				this.ErrorMessage = errorMessage;
				MessageBox.Show(this.ErrorMessage);
			}
			catch(Exception exception)
			{
				this.ErrorMessage = exception.Message;
			}
		}

		/// <summary>
		/// Write-only; it must be set before the form loads, because the Load handler checks it.
		/// </summary>
		public ListViewItem RequestData
		{
			set
			{
				this.lvi = value;
			}
		}

		/// <summary>
		/// Rebuilds the reason list from sub-item 10. It clears any earlier binding first, so
		/// calling it again does not stack rows.
		/// </summary>
		private int FillDenialCombo()
		{
			try
			{
				string schedule = lvi.SubItems[10].Text;

				cmbDenialReason.DataSource = null;
				cmbDenialReason.Items.Clear();

				DataTable dt = new DataTable("DenyCombBox");
				DataColumn dc1 = new DataColumn("Code", System.Type.GetType("System.String"));
				DataColumn dc2 = new DataColumn("Description", System.Type.GetType("System.String"));
				dt.Columns.Add(dc1);
				dt.Columns.Add(dc2);

				DataRow drR = dt.NewRow();
				// An empty or "0" value gets all nine reasons. Any other value gets only AG, and
				// the comment box is prefilled, for example "3" gives "Schedule 3 medications
				// cannot be refilled electronically."
				if(schedule == string.Empty || schedule == "0")
				{
					drR["Code"] = "Z";
					drR["Description"] = "Other... <Comment Required>";
					dt.Rows.Add(drR);

					drR = dt.NewRow();
					drR["Code"] = "AF";
					drR["Description"] = "Patient must contact provider first";
					dt.Rows.Add(drR);

					drR = dt.NewRow();
					drR["Code"] = "BA";
					drR["Description"] = "Denied - New prescription to follow";
					dt.Rows.Add(drR);

					drR = dt.NewRow();
					drR["Code"] = "AG";
					drR["Description"] = "Refill not appropriate";
					dt.Rows.Add(drR);

					drR = dt.NewRow();
					drR["Code"] = "AD";
					drR["Description"] = "Refill requested too soon";
					dt.Rows.Add(drR);

					drR = dt.NewRow();
					drR["Code"] = "AE";
					drR["Description"] = "Medication never prescribed";
					dt.Rows.Add(drR);

					drR = dt.NewRow();
					drR["Code"] = "AC";
					drR["Description"] = "Person no longer a patient";
					dt.Rows.Add(drR);

					drR = dt.NewRow();
					drR["Code"] = "AB";
					drR["Description"] = "Person never a patient";
					dt.Rows.Add(drR);

					drR = dt.NewRow();
					drR["Code"] = "AA";
					drR["Description"] = "Person unknown to prescriber";
					dt.Rows.Add(drR);
				}
				else
				{
					drR["Code"] = "AG";
					drR["Description"] = "Refill not appropriate";
					dt.Rows.Add(drR);

					string comments = string.Empty;
					if(schedule.CompareTo("2") == 0)
					{
						comments = "Cannot refill schedule 2 medications";
					}
					else
					{
						comments = string.Format("Schedule {0} medications cannot be refilled electronically.", schedule);
					}
					this.tbComments.Text = comments;
					this.btnOK.Focus();
				}

				cmbDenialReason.DisplayMember = "Description";
				cmbDenialReason.ValueMember = "Code";
				cmbDenialReason.DataSource = dt;
				// Selects the first row, which is Z for the full list and AG otherwise.
				cmbDenialReason.SelectedIndex = 0;

				// Returns 9 or 1 rows, or -1 after CatchHandler has reported an error.
				return (cmbDenialReason.Items.Count);
			}
			catch(Exception excep)
			{
				this.CatchHandler(excep, "FillDenialCombo");
				return (-1);
			}
		}

		/// <summary>
		/// Fills the labels from sub-items 1 to 12 and shows the inputs for the current mode.
		/// Setting mskRefillAmount here fires its TextChanged handler, which fills the total box.
		/// </summary>
		private void SetUpDisplay()
		{
			this.btnOK.Visible = true;

			this.grpResponse.Visible = true;
			this.tbComments.Visible = true;
			this.lbGrantDeny.Visible = true;

			if(this.bDenyMode == true)
			{
				this.Text = string.Format("Deny Rx Refill Request for {0}", lvi.SubItems[1].Text);
				this.lbGrantDeny.Text = "Denial Reason:";
				this.mskRefillAmount.Visible = false;
				this.cmbDenialReason.Visible = true;
				this.mskFillTotal.Visible = false;
				this.lbTotalFills.Visible = false;
			}
			else
			{
				this.Text = string.Format("Approve Rx Refill Request for {0}", lvi.SubItems[1].Text);
				this.lbGrantDeny.Text = "Refills Granted:";
				this.mskRefillAmount.Visible = true;
				this.cmbDenialReason.Visible = false;
				this.mskFillTotal.Visible = true;
				this.lbTotalFills.Visible = true;
			}

			UnmatchedRefillRequest urr = (UnmatchedRefillRequest)lvi.Tag;

			this.lbFromData.Text = lvi.SubItems[9].Text;
			
			this.lbFromData.Text = AddressString(urr.RequestData.PharmacyName, urr.RequestData.PharmacyAddress1, urr.RequestData.PharmacyCity, urr.RequestData.PharmacyState, urr.RequestData.PharmacyZip, urr.RequestData.PharmacyPhone);
			
			string reqDet = string.Format("{0} {1}{2}", lvi.SubItems[2].Text, lvi.SubItems[3].Text.Length > 0 ? "\n" : "", lvi.SubItems[3].Text);
			this.lbRequestData.Text = reqDet;
			this.tbPharmacyNote.Text = lvi.SubItems[7].Text;

			lbRefillsData.Text = lvi.SubItems[5].Text;
			// An empty refill count is shown as "0". A zero request then pre-grants 1 refill, and
			// any other request pre-grants the same count, for example "2" gives a total of 3.
			if(lbRefillsData.Text == String.Empty)
			{
				lbRefillsData.Text = "0";
			};
			if(lbRefillsData.Text == "0")
			{
				mskRefillAmount.Text = "1";
			}
			else
			{
				mskRefillAmount.Text = lbRefillsData.Text;
			}
			lbQtyData.Text = lvi.SubItems[4].Text;
			lbLastFillData.Text = lvi.SubItems[12].Text;
			lbDaysData.Text = lvi.SubItems[11].Text;
			// Hides the "Last Filled:" caption when there is no date to show beside it.
			lbLastFill.Visible = (lbLastFillData.Text.Length > 0);
		}

		/// <summary>
		/// Formats 10 characters as "(555) 123-4567" and 7 as "123-4567". Any other length yields
		/// an empty string. A null argument makes Trim throw, so it is reported and null is
		/// returned.
		/// </summary>
		private string PhoneString(string phone)
		{
			try
			{
				phone = phone.Trim();
				string formatted = string.Empty;
				if (phone.Length == 10)
				{
					formatted = string.Format("({0}) {1}-{2}", phone.Substring(0, 3), phone.Substring(3, 3), phone.Substring(6, 4));
				}
				else if (phone.Length == 7)
				{
					formatted = string.Format("{0}-{1}", phone.Substring(0, 3), phone.Substring(3, 4));
				}
				return formatted;
			}
			catch(Exception e)
			{
				this.CatchHandler(e, "PhoneString");
				return phone;
			}
		}

		/// <summary>
		/// Lays out the name, the street line, then the city, state and zip on one line, followed
		/// by four spaces and the phone number. The separators are dropped when city, state or
		/// phone is empty.
		/// </summary>
		private string AddressString(string PharmacyName, string PharmacyAddress1, string PharmacyCity, string PharmacyState, string PharmacyZip, string PharmacyPhone)
		{
			try
			{
				return string.Format("{0}\n{1}{2}{3}{4}{5} {6}{7}{8}", PharmacyName, PharmacyAddress1, PharmacyCity.Length > 0 ? ",\n" : "\n", PharmacyCity, PharmacyState.Length > 0 ? ", " : "", PharmacyState, PharmacyZip, PharmacyPhone.Length > 0 ? "    " : "", this.PhoneString(PharmacyPhone));
			}
			catch(Exception e)
			{
				this.CatchHandler(e, "AddressString");
				return "";
			}
		}
		#endregion

		#region Event Handlers

		private void RequestOther_Load(object sender, EventArgs e)
		{
			// With no request, the message shows and the OK button and response group stay hidden,
			// which leaves only Cancel.
			if(this.lvi == null)
			{
				MessageBox.Show("No Request Specified.");
				return;
			}

			this.SetUpDisplay();
			// Runs after SetUpDisplay, so the controlled-substance note in tbComments is the one
			// that shows. It runs only in deny mode, where the combo is shown.
			if(this.bDenyMode == true)
			{
				this.FillDenialCombo();
			}
		}

		/// <summary>
		/// btnOK's DialogResult is OK, so the form closes with that result after this handler runs.
		/// </summary>
		private void btnOK_Click(object sender, EventArgs e)
		{
			UnmatchedRefillRequest urr = (UnmatchedRefillRequest)lvi.Tag;
			int fills = 0;
			if(this.bDenyMode == true)
			{
				urr.ResponseData.DenialReasonCode = cmbDenialReason.SelectedValue.ToString();
			}
			else
			{
				// RefillsGranted takes the read-only total, which is refills plus one, and not the
				// refills box. An unparsable total counts as 1.
				if(!int.TryParse(this.mskFillTotal.Text, out fills))
				{
					fills = 1;
				}
				urr.ResponseData.RefillsGranted = fills.ToString();
			}
			urr.ResponseData.NoteToPharmacy = this.tbComments.Text.ToString().Trim();

			// Stores urr back in the item's Tag, where the caller reads the response.
			lvi.Tag = (object)urr;
		}

		/// <summary>
		/// Keeps the total one above the refills, for example 3 refills gives 4 fills. An empty or
		/// unparsable box gives 1.
		/// </summary>
		private void mskRefillAmount_TextChanged(object sender, EventArgs e)
		{
			int ttl = 0;
			if(int.TryParse(this.mskRefillAmount.Text, out ttl))
			{
				ttl = ttl + 1;
			}
			else
			{
				ttl = 1;
			}
			this.mskFillTotal.Text = ttl.ToString();
		}

		#endregion
	}
}
