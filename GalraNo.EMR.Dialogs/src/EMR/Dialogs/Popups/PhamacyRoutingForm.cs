/*
 * Shows a PharmacyRoutingData object in a property grid so it can be viewed or edited. The grid
 * starts disabled and becomes editable only when the user ticks the override box. In read-only
 * mode the override box and OK are hidden, and Cancel is relabelled "Close". Data can arrive
 * through a constructor or through RoutingData, and the Load handler binds it to the grid if it is
 * set by then.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using GalraNo.Erx.SureScripts;

namespace GalraNo.EMR.Dialogs.Popups
{
	/// <summary>
	/// This form encapsulates user-specific information about messaging a pharmacy.
	/// </summary>
	public class PhamacyRoutingForm : Form
	{
		private IContainer components;
		private Button btnOK;
		private GalraNo.Controls.GradientPanel gradientPanel1;
		private PropertyGrid pgPharmacyData;
		private CheckBox cbOverride;
		private bool _readOnly;
		private Button btnCancel;
		private PharmacyRoutingData _pharmacyRoutingData;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.btnOK = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.gradientPanel1 = new GalraNo.Controls.GradientPanel();
			this.pgPharmacyData = new System.Windows.Forms.PropertyGrid();
			this.cbOverride = new System.Windows.Forms.CheckBox();
			this.gradientPanel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// btnOK
			// 
			this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnOK.Location = new System.Drawing.Point(257, 272);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(75, 23);
			this.btnOK.TabIndex = 1;
			this.btnOK.Text = "OK";
			this.btnOK.UseVisualStyleBackColor = true;
			// 
			// btnCancel
			// 
			this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(338, 272);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 0;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			// 
			// gradientPanel1
			// 
			this.gradientPanel1.ColorBegin = System.Drawing.Color.White;
			this.gradientPanel1.ColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(211)))), ((int)(((byte)(243)))));
			this.gradientPanel1.Controls.Add(this.cbOverride);
			this.gradientPanel1.Controls.Add(this.pgPharmacyData);
			this.gradientPanel1.Controls.Add(this.btnOK);
			this.gradientPanel1.Controls.Add(this.btnCancel);
			this.gradientPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.gradientPanel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
			this.gradientPanel1.Location = new System.Drawing.Point(0, 0);
			this.gradientPanel1.MatchParentSize = false;
			this.gradientPanel1.Name = "gradientPanel1";
			this.gradientPanel1.NGBorderBeginColor = System.Drawing.Color.Black;
			this.gradientPanel1.NGBorderWidth = 1;
			this.gradientPanel1.RoundedEdgeRadius = 0;
			this.gradientPanel1.Size = new System.Drawing.Size(416, 304);
			this.gradientPanel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientPanel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientPanel1.TabIndex = 1;
			// 
			// pgPharmacyData
			// 
			this.pgPharmacyData.AccessibleDescription = "jhhj";
			this.pgPharmacyData.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.pgPharmacyData.BackColor = System.Drawing.SystemColors.Control;
			this.pgPharmacyData.CommandsActiveLinkColor = System.Drawing.Color.Red;
			this.pgPharmacyData.Location = new System.Drawing.Point(3, 3);
			this.pgPharmacyData.Name = "pgPharmacyData";
			this.pgPharmacyData.PropertySort = System.Windows.Forms.PropertySort.Alphabetical;
			this.pgPharmacyData.Size = new System.Drawing.Size(413, 260);
			this.pgPharmacyData.TabIndex = 2;
			// 
			// cbOverride
			// 
			this.cbOverride.AutoSize = true;
			this.cbOverride.BackColor = System.Drawing.Color.Transparent;
			this.cbOverride.Location = new System.Drawing.Point(12, 276);
			this.cbOverride.Name = "cbOverride";
			this.cbOverride.Size = new System.Drawing.Size(134, 17);
			this.cbOverride.TabIndex = 3;
			this.cbOverride.Text = "Override these settings";
			this.cbOverride.UseVisualStyleBackColor = false;
			this.cbOverride.CheckedChanged += new System.EventHandler(this.cbOverride_CheckedChanged);
			// 
			// PhamacyRoutingForm
			// 
			this.AcceptButton = this.btnOK;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(416, 304);
			this.Controls.Add(this.gradientPanel1);
			this.Name = "PhamacyRoutingForm";
			this.Text = "Phamacy Routing Data";
			this.Load += new System.EventHandler(this.PhamacyRoutingData_Load);
			this.gradientPanel1.ResumeLayout(false);
			this.gradientPanel1.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Gets or sets whether the form should be displayed read only
		/// </summary>
		public bool ReadOnly
		{
			get { return _readOnly; }
			set { _readOnly = value; }
		}

		/// <summary>
		/// Gets or sets the PharmacyRoutingData object associated with this form.
		/// </summary>
		public PharmacyRoutingData RoutingData
		{
			get { return _pharmacyRoutingData; }
			set
			{
				_pharmacyRoutingData = value;
				// Only the first object reaches the grid this way, so later assignments change
				// what RoutingData returns but leave the grid showing the earlier object.
				if (pgPharmacyData.SelectedObject == null)
				{
					pgPharmacyData.SelectedObject = _pharmacyRoutingData;
				}
			}
		}

		#region Constructers
		public PhamacyRoutingForm(bool bReadOnly)
		{			
			InitializeComponent();
			_pharmacyRoutingData = null;
			_readOnly = bReadOnly;
			// Hiding the override box in read-only mode means the user has no way to enable the
			// grid or accept changes.
			cbOverride.Visible = !ReadOnly;
			btnOK.Visible = !ReadOnly;
			if (bReadOnly)
			{
				btnCancel.Text = "Close";
			}
			else
			{
				btnCancel.Text = "Cancel";				
			}
			
			cbOverride.Checked = false;
			// The box starts unchecked, so the grid starts disabled.
			pgPharmacyData.Enabled = cbOverride.Checked;
		}
		public PhamacyRoutingForm()
			: this(false)
		{
		}
		public PhamacyRoutingForm(PharmacyRoutingData RoutingData)
			: this()
		{
			_pharmacyRoutingData = new PharmacyRoutingData();
			_pharmacyRoutingData = RoutingData;
		}
		/// <summary>
		/// Chains to the read-only constructor and keeps the data; the grid is bound later by the
		/// Load handler.
		/// </summary>
		public PhamacyRoutingForm(bool bReadOnly, PharmacyRoutingData RoutingData)
			: this(bReadOnly)
		{
			_pharmacyRoutingData = new PharmacyRoutingData();
			_pharmacyRoutingData = RoutingData;
		}
		#endregion Constructers

		private void PhamacyRoutingData_Load(object sender, System.EventArgs e)
		{
			if (_pharmacyRoutingData != null)
			{
				pgPharmacyData.SelectedObject = _pharmacyRoutingData;
				// Once data is bound, editability follows ReadOnly and the override box.
				pgPharmacyData.Enabled = !ReadOnly && cbOverride.Checked;				
			}
		}

		private void cbOverride_CheckedChanged(object sender, EventArgs e)
		{
			// ReadOnly is not checked here because in read-only mode the box is hidden and the
			// user cannot toggle it.
			pgPharmacyData.Enabled = cbOverride.Checked;
		}
	}
}
