/*
 * Shows a patient's stored demographics next to the patient data carried in a refill request
 * message, so the two can be compared. The constructor keeps the message id and the patient
 * object, and the Load handler fills both group boxes. The right-hand "Patient Demographics" group
 * comes straight from the patient object. The left-hand "Refill Demographics" group comes from
 * loading the request message text from erx_message_history by id, identifying its type and
 * parsing it as a pharmacy refill request. Both sides share the same city/state/zip and phone
 * formatting helpers.
 */
#region Using directives.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Erx;
using GalraNo.Data;
using GalraNo.Erx.Data;
#endregion Using directives.

namespace GalraNo.EMR.Dialogs.ERx
{
	/// <summary>
	/// This form is used to verify the patient's demographic information vs the Refill Request.
	/// </summary>
	public class frmPatientDemographiceCompare : System.Windows.Forms.Form
	{
		#region Private Declaration
		/// <summary>
		/// Patient shown in the right-hand group; set by the constructor and read only when Load
		/// fires.
		/// </summary>
		erxPatient mepPatientDemographics;
		/// <summary>
		/// Key used to look up the stored request message in erx_message_history.
		/// </summary>
		string msMessageID;
		#endregion Private Declaration

		#region Windows generated GUI code.
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;

		private System.Windows.Forms.Button cmdClose;
		private System.Windows.Forms.GroupBox grpPatientInfo;
		private System.Windows.Forms.Label lblRefillPhone2;
		private System.Windows.Forms.Label lblRefillPhone1;
		private System.Windows.Forms.Label lblRefillDOB;
		private System.Windows.Forms.Label lblRefillAddressLine2;
		private System.Windows.Forms.Label lblRefillAddressLine1;
		private System.Windows.Forms.Label lblRefillName;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.Label lblPatientPhone2;
		private System.Windows.Forms.Label lblPatientPhone1;
		private System.Windows.Forms.Label lblPatientDOB;
		private System.Windows.Forms.Label lblPatientAddressLine2;
		private System.Windows.Forms.Label lblPatientAddressLine1;
		private System.Windows.Forms.Label lblPatientName;

		/// <summary>
		/// Fields are set after InitializeComponent but before the Load event, which is where they
		/// are first read.
		/// </summary>
		public frmPatientDemographiceCompare(string MessageID, erxPatient PatientDemographics):base()
		{
			InitializeComponent();
			this.msMessageID = MessageID;
			this.mepPatientDemographics = PatientDemographics;
		}

		private void PopulatePatientDetails()
		{
			// Shows the name followed by the gender description in parentheses.
			this.lblPatientName.Text = string.Format("{0} ({1})",mepPatientDemographics.Name, Utility.GetGenderDescription(mepPatientDemographics.Gender));
			this.lblPatientAddressLine1.Text = mepPatientDemographics.Address.AddressLine1;
			lblPatientAddressLine2.Text = FormatCityStateZip(mepPatientDemographics.Address.City, mepPatientDemographics.Address.State, mepPatientDemographics.Address.Zip);
			this.lblPatientDOB.Text = mepPatientDemographics.DateOfBirth.ToShortDateString();
			// Home number is tagged "H" and work number "W"; a missing or too-short number leaves
			// the label empty.
			this.lblPatientPhone1.Text = FormatPhoneNumber(Utility.GetContactNumber(mepPatientDemographics.ContactNumbers, 
															enumSureScriptsCNType.Home), "H");
			this.lblPatientPhone2.Text = FormatPhoneNumber(Utility.GetContactNumber(mepPatientDemographics.ContactNumbers, 
															enumSureScriptsCNType.Work), "W");
			

		}

		private string FormatCityStateZip(string city, string state, string zip)
		{
			// Any null part blanks the whole line, but empty strings pass through, e.g. "", "TX",
			// "75001" gives ", TX 75001".
			if(city == null || state == null || zip == null)
				return string.Empty;
			return city + ", " + state + " " + zip;
		}

		private string FormatPhoneNumber(string phone,string location)
		{
			// Only the first ten characters are used, e.g. "5551234567" with "H" gives "(555)
			// 123-4567 (H)", and anything past ten characters is dropped.
			if(phone == null || phone.Length<10)
				return string.Empty;
			string s = "(" + phone.Substring(0,3) + ") " + phone.Substring(3,3) + "-" + phone.Substring(6,4);
			if(!(string.IsNullOrEmpty(location)))
				s += " (" + location + ")";
			return s;
		}

		private void PopulateRetillDetails()
		{
			try
			{
				erxPatient pat = null;
				enumMessageType messageType = enumMessageType.Unknown;
				string sMessage = string.Empty;
				// The connection stays open until the refill labels are filled, since they are set
				// inside this using block.
				using (DatabaseClient db = Utility.OpenDBConnection(null))
				{
					using (SmartDataTable rs = new SmartDataTable("SELECT request_message FROM erx_message_history WHERE message_id = p1",
						db,	new SmartParam("p1", this.msMessageID)))
					{
						// With no matching row, an error box is shown and the refill labels keep
						// their designer placeholder text.
						if(rs.Count > 0)
						{
							sMessage = rs[0]["request_message"].GetString();
							MessageIdentifier mi = new MessageIdentifier(sMessage);
							messageType = mi.GetMessageType();
							
							// Only PharmacyRxRequest messages are parsed; any other type shows an
							// error and returns before the labels change.
							switch (messageType)
							{
								case enumMessageType.PharmacyRxRequest:
									// The reader is built with a schema file name that is derived
									// from the message text itself.
									RxRefillRequestReader rrrr = new RxRefillRequestReader(Utility.GetSchemaFileName(sMessage));
									RxRefillRequest rr = rrrr.GetRxRefillRequestReader(sMessage);  
									pat = rr.Patient;
									break;
								default:
									MessageBox.Show(string.Format("Unable to parse a message of type {0}", messageType.ToString()),"",MessageBoxButtons.OK,MessageBoxIcon.Error);
									return;  
									
							}
						}
						else
						{
							MessageBox.Show(string.Format("Unable to find a message with the supplied message id: {0}", msMessageID),"",MessageBoxButtons.OK,MessageBoxIcon.Error);
							return;
						}
					}	
						
						// pat is reached here only through the PharmacyRxRequest case, since every
						// other path returns first.
						this.lblRefillName.Text = string.Format("{0} ({1})",pat.Name, Utility.GetGenderDescription(pat.Gender));
						this.lblRefillAddressLine1.Text = pat.Address.AddressLine1;
						lblRefillAddressLine2.Text = FormatCityStateZip(pat.Address.City, pat.Address.State, pat.Address.Zip);
						this.lblRefillDOB.Text = pat.DateOfBirth.ToShortDateString();
						this.lblRefillPhone1.Text = FormatPhoneNumber(Utility.GetContactNumber(pat.ContactNumbers, 
							enumSureScriptsCNType.Home), "H");
						this.lblRefillPhone2.Text = FormatPhoneNumber(Utility.GetContactNumber(pat.ContactNumbers, 
							enumSureScriptsCNType.Work), "W");
					
				}
			}
			catch (Exception exc)
			{
				// Any exception, whether from the database, parsing or a missing patient part, is
				// passed to CatchHandler with this method's name.
				Utility.CatchHandler(exc,"PopulateRetillDetails()");
			}
		}
		private void frmPatientDemographiceCompare_Load(object sender, System.EventArgs e)
		{
			// The patient side has no try/catch of its own, so a failure there stops Load before
			// the refill lookup runs.
			PopulatePatientDetails();
			PopulateRetillDetails();
		}
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Designer components are released only on an explicit Dispose, not during
			// finalization.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPatientDemographiceCompare));
            this.cmdClose = new System.Windows.Forms.Button();
            this.grpPatientInfo = new System.Windows.Forms.GroupBox();
            this.lblRefillPhone2 = new System.Windows.Forms.Label();
            this.lblRefillPhone1 = new System.Windows.Forms.Label();
            this.lblRefillDOB = new System.Windows.Forms.Label();
            this.lblRefillAddressLine2 = new System.Windows.Forms.Label();
            this.lblRefillAddressLine1 = new System.Windows.Forms.Label();
            this.lblRefillName = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.lblPatientPhone2 = new System.Windows.Forms.Label();
            this.lblPatientPhone1 = new System.Windows.Forms.Label();
            this.lblPatientDOB = new System.Windows.Forms.Label();
            this.lblPatientAddressLine2 = new System.Windows.Forms.Label();
            this.lblPatientAddressLine1 = new System.Windows.Forms.Label();
            this.lblPatientName = new System.Windows.Forms.Label();
            this.grpPatientInfo.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // cmdClose
            // 
            this.cmdClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cmdClose.Location = new System.Drawing.Point(375, 174);
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Size = new System.Drawing.Size(75, 23);
            this.cmdClose.TabIndex = 0;
            this.cmdClose.Text = "Close";
            this.cmdClose.UseVisualStyleBackColor = true;
            // 
            // grpPatientInfo
            // 
            this.grpPatientInfo.Controls.Add(this.lblRefillPhone2);
            this.grpPatientInfo.Controls.Add(this.lblRefillPhone1);
            this.grpPatientInfo.Controls.Add(this.lblRefillDOB);
            this.grpPatientInfo.Controls.Add(this.lblRefillAddressLine2);
            this.grpPatientInfo.Controls.Add(this.lblRefillAddressLine1);
            this.grpPatientInfo.Controls.Add(this.lblRefillName);
            this.grpPatientInfo.Location = new System.Drawing.Point(12, 12);
            this.grpPatientInfo.Name = "grpPatientInfo";
            this.grpPatientInfo.Size = new System.Drawing.Size(216, 140);
            this.grpPatientInfo.TabIndex = 20;
            this.grpPatientInfo.TabStop = false;
            this.grpPatientInfo.Text = "Refill Demographics";
            // 
            // lblRefillPhone2
            // 
            this.lblRefillPhone2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblRefillPhone2.AutoSize = true;
            this.lblRefillPhone2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblRefillPhone2.Location = new System.Drawing.Point(13, 108);
            this.lblRefillPhone2.Name = "lblRefillPhone2";
            this.lblRefillPhone2.Size = new System.Drawing.Size(99, 13);
            this.lblRefillPhone2.TabIndex = 6;
            this.lblRefillPhone2.Text = "(123) 456-7890 (W)";
            // 
            // lblRefillPhone1
            // 
            this.lblRefillPhone1.AutoSize = true;
            this.lblRefillPhone1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblRefillPhone1.Location = new System.Drawing.Point(13, 91);
            this.lblRefillPhone1.Name = "lblRefillPhone1";
            this.lblRefillPhone1.Size = new System.Drawing.Size(96, 13);
            this.lblRefillPhone1.TabIndex = 4;
            this.lblRefillPhone1.Text = "(123) 456-7890 (H)";
            // 
            // lblRefillDOB
            // 
            this.lblRefillDOB.AutoSize = true;
            this.lblRefillDOB.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblRefillDOB.Location = new System.Drawing.Point(13, 75);
            this.lblRefillDOB.Name = "lblRefillDOB";
            this.lblRefillDOB.Size = new System.Drawing.Size(79, 13);
            this.lblRefillDOB.TabIndex = 3;
            this.lblRefillDOB.Text = "MM/DD/YYYY";
            // 
            // lblRefillAddressLine2
            // 
            this.lblRefillAddressLine2.AutoSize = true;
            this.lblRefillAddressLine2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblRefillAddressLine2.Location = new System.Drawing.Point(13, 56);
            this.lblRefillAddressLine2.Name = "lblRefillAddressLine2";
            this.lblRefillAddressLine2.Size = new System.Drawing.Size(85, 13);
            this.lblRefillAddressLine2.TabIndex = 2;
            this.lblRefillAddressLine2.Text = "<City, State Zip>";
            // 
            // lblRefillAddressLine1
            // 
            this.lblRefillAddressLine1.AutoSize = true;
            this.lblRefillAddressLine1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblRefillAddressLine1.Location = new System.Drawing.Point(13, 38);
            this.lblRefillAddressLine1.Name = "lblRefillAddressLine1";
            this.lblRefillAddressLine1.Size = new System.Drawing.Size(97, 13);
            this.lblRefillAddressLine1.TabIndex = 1;
            this.lblRefillAddressLine1.Text = "<Street Address 1>";
            // 
            // lblRefillName
            // 
            this.lblRefillName.AutoSize = true;
            this.lblRefillName.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold);
            this.lblRefillName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblRefillName.Location = new System.Drawing.Point(13, 18);
            this.lblRefillName.Name = "lblRefillName";
            this.lblRefillName.Size = new System.Drawing.Size(77, 15);
            this.lblRefillName.TabIndex = 0;
            this.lblRefillName.Text = "<Last, First>";
            // 
            // label7
            // 
            this.label7.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label7.Location = new System.Drawing.Point(12, 155);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(357, 57);
            this.label7.TabIndex = 22;
            this.label7.Text = resources.GetString("label7.Text");
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.lblPatientPhone2);
            this.groupBox1.Controls.Add(this.lblPatientPhone1);
            this.groupBox1.Controls.Add(this.lblPatientDOB);
            this.groupBox1.Controls.Add(this.lblPatientAddressLine2);
            this.groupBox1.Controls.Add(this.lblPatientAddressLine1);
            this.groupBox1.Controls.Add(this.lblPatientName);
            this.groupBox1.Location = new System.Drawing.Point(234, 12);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(216, 140);
            this.groupBox1.TabIndex = 23;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Patient Demographics";
            // 
            // lblPatientPhone2
            // 
            this.lblPatientPhone2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblPatientPhone2.AutoSize = true;
            this.lblPatientPhone2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPatientPhone2.Location = new System.Drawing.Point(13, 108);
            this.lblPatientPhone2.Name = "lblPatientPhone2";
            this.lblPatientPhone2.Size = new System.Drawing.Size(99, 13);
            this.lblPatientPhone2.TabIndex = 6;
            this.lblPatientPhone2.Text = "(123) 456-7890 (W)";
            // 
            // lblPatientPhone1
            // 
            this.lblPatientPhone1.AutoSize = true;
            this.lblPatientPhone1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPatientPhone1.Location = new System.Drawing.Point(13, 91);
            this.lblPatientPhone1.Name = "lblPatientPhone1";
            this.lblPatientPhone1.Size = new System.Drawing.Size(96, 13);
            this.lblPatientPhone1.TabIndex = 4;
            this.lblPatientPhone1.Text = "(123) 456-7890 (H)";
            // 
            // lblPatientDOB
            // 
            this.lblPatientDOB.AutoSize = true;
            this.lblPatientDOB.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPatientDOB.Location = new System.Drawing.Point(13, 75);
            this.lblPatientDOB.Name = "lblPatientDOB";
            this.lblPatientDOB.Size = new System.Drawing.Size(79, 13);
            this.lblPatientDOB.TabIndex = 3;
            this.lblPatientDOB.Text = "MM/DD/YYYY";
            // 
            // lblPatientAddressLine2
            // 
            this.lblPatientAddressLine2.AutoSize = true;
            this.lblPatientAddressLine2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPatientAddressLine2.Location = new System.Drawing.Point(13, 56);
            this.lblPatientAddressLine2.Name = "lblPatientAddressLine2";
            this.lblPatientAddressLine2.Size = new System.Drawing.Size(85, 13);
            this.lblPatientAddressLine2.TabIndex = 2;
            this.lblPatientAddressLine2.Text = "<City, State Zip>";
            // 
            // lblPatientAddressLine1
            // 
            this.lblPatientAddressLine1.AutoSize = true;
            this.lblPatientAddressLine1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPatientAddressLine1.Location = new System.Drawing.Point(13, 38);
            this.lblPatientAddressLine1.Name = "lblPatientAddressLine1";
            this.lblPatientAddressLine1.Size = new System.Drawing.Size(97, 13);
            this.lblPatientAddressLine1.TabIndex = 1;
            this.lblPatientAddressLine1.Text = "<Street Address 1>";
            // 
            // lblPatientName
            // 
            this.lblPatientName.AutoSize = true;
            this.lblPatientName.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold);
            this.lblPatientName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPatientName.Location = new System.Drawing.Point(13, 18);
            this.lblPatientName.Name = "lblPatientName";
            this.lblPatientName.Size = new System.Drawing.Size(77, 15);
            this.lblPatientName.TabIndex = 0;
            this.lblPatientName.Text = "<Last, First>";
            // 
            // frmPatientDemographiceCompare
            // 
            this.AcceptButton = this.cmdClose;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.cmdClose;
            this.ClientSize = new System.Drawing.Size(462, 209);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.grpPatientInfo);
            this.Controls.Add(this.cmdClose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "frmPatientDemographiceCompare";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Patient Demographics Confirmation";
            this.Load += new System.EventHandler(this.frmPatientDemographiceCompare_Load);
            this.grpPatientInfo.ResumeLayout(false);
            this.grpPatientInfo.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);

		}
		#endregion
		#endregion Windows generated GUI code.
	}
}
