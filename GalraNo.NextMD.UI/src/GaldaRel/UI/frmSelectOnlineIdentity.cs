/*
 * Dialog that shows an ocxOnlineIdentityList above OK and Cancel buttons: the caller sets Items,
 * shows the form, then reads SelectedItem from the same list.
 */
using System;

using System.Windows.Forms;

using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Utility;
using GalraNo.GaldaRel.Auditing;
using GalraNo.Util.Controls;

namespace GalraNo.GaldaRel.UI
{
	internal class frmSelectOnlineIdentity : FormBase
	{
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Panel m_pnlFormFill;
		private System.Windows.Forms.FlowLayoutPanel m_pnlFormBottom;
		private ocxOnlineIdentityList m_ocxOnlineIdList;
		private System.Windows.Forms.Button m_btnCancel;
		private System.Windows.Forms.Button m_btnOK;

		public frmSelectOnlineIdentity()
		{
			this.InitializeComponent();
		}

		protected override void OnLoad( EventArgs e )
		{
			base.OnLoad( e );

			// Hooked here rather than in InitializeComponent. A double-click ends the dialog with
			// the OK button's result, just as pressing OK would.
			this.m_ocxOnlineIdList.ItemDoubleClick += new EventHandler( m_ocxOnlineIdList_ItemDoubleClick );
		}

		void m_ocxOnlineIdList_ItemDoubleClick( object sender, EventArgs e )
		{
			this.DialogResult = m_btnOK.DialogResult;
            this.Close();
		}

		public OnlineIdentitiesCollection Items
		{
			get { return m_ocxOnlineIdList.Items; }
			set { m_ocxOnlineIdList.Items = value; }
		}

		public OnlineIdentity SelectedItem
		{
			get{ return m_ocxOnlineIdList.SelectedItem; }
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing && (this.components != null) )
			{
				this.components.Dispose();
			}

			base.Dispose( disposing );
		}

		/// <summary>
		/// Buttons flow right to left, so Cancel, added first, sits at the right edge. Enter maps
		/// to OK and Escape to Cancel.
		/// </summary>
		private void InitializeComponent()
		{
			this.m_pnlFormFill = new System.Windows.Forms.Panel();
			this.m_ocxOnlineIdList = new ocxOnlineIdentityList();
			this.m_pnlFormBottom = new System.Windows.Forms.FlowLayoutPanel();
			this.m_btnCancel = new System.Windows.Forms.Button();
			this.m_btnOK = new System.Windows.Forms.Button();
			this.m_pnlFormFill.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.m_ocxOnlineIdList)).BeginInit();
			this.m_pnlFormBottom.SuspendLayout();
			this.SuspendLayout();
			// 
			// m_pnlFormFill
			// 
			this.m_pnlFormFill.Controls.Add(this.m_ocxOnlineIdList);
			this.m_pnlFormFill.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_pnlFormFill.Location = new System.Drawing.Point(0, 0);
			this.m_pnlFormFill.Name = "m_pnlFormFill";
			this.m_pnlFormFill.Size = new System.Drawing.Size(275, 164);
			this.m_pnlFormFill.TabIndex = 0;
			// 
			// m_ocxOnlineIdList
			// 
			this.m_ocxOnlineIdList.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_ocxOnlineIdList.Items = null;
			this.m_ocxOnlineIdList.Location = new System.Drawing.Point(0, 0);
			this.m_ocxOnlineIdList.Name = "m_ocxOnlineIdList";
			this.m_ocxOnlineIdList.Size = new System.Drawing.Size(275, 164);
			this.m_ocxOnlineIdList.TabIndex = 0;
			// 
			// m_pnlFormBottom
			// 
			this.m_pnlFormBottom.Controls.Add(this.m_btnCancel);
			this.m_pnlFormBottom.Controls.Add(this.m_btnOK);
			this.m_pnlFormBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.m_pnlFormBottom.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft;
			this.m_pnlFormBottom.Location = new System.Drawing.Point(0, 164);
			this.m_pnlFormBottom.Name = "m_pnlFormBottom";
			this.m_pnlFormBottom.Size = new System.Drawing.Size(275, 30);
			this.m_pnlFormBottom.TabIndex = 0;
			this.m_pnlFormBottom.WrapContents = false;
			// 
			// m_btnCancel
			// 
			this.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.m_btnCancel.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Button_Font;
			this.m_btnCancel.Location = new System.Drawing.Point(197, 3);
			this.m_btnCancel.Name = "m_btnCancel";
			this.m_btnCancel.Size = new System.Drawing.Size(75, 23);
			this.m_btnCancel.TabIndex = 0;
			this.m_btnCancel.Text = "Cancel";
			this.m_btnCancel.UseVisualStyleBackColor = true;
			// 
			// m_btnOK
			// 
			this.m_btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.m_btnOK.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Button_Font;
			this.m_btnOK.Location = new System.Drawing.Point(116, 3);
			this.m_btnOK.Name = "m_btnOK";
			this.m_btnOK.Size = new System.Drawing.Size(75, 23);
			this.m_btnOK.TabIndex = 1;
			this.m_btnOK.Text = "OK";
			this.m_btnOK.UseVisualStyleBackColor = true;
			// 
			// frmSelectOnlineIdentity
			// 
			this.AcceptButton = this.m_btnOK;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.m_btnCancel;
			this.ClientSize = new System.Drawing.Size(275, 194);
			this.Controls.Add(this.m_pnlFormFill);
			this.Controls.Add(this.m_pnlFormBottom);
			this.MaximizeBox = false;
			this.Name = "frmSelectOnlineIdentity";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Select A Provider";
			this.m_pnlFormFill.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.m_ocxOnlineIdList)).EndInit();
			this.m_pnlFormBottom.ResumeLayout(false);
			this.ResumeLayout(false);

		}
	}
}
