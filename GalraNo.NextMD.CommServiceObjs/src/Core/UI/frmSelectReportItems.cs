/*
 * Dialog that shows report sub-query values as checkable rows of name and description.
 * SetupControl fills the list and keeps each value in its row's Tag; every check change is written
 * straight into that value's IsSelected, so the caller's objects change while the dialog is open.
 * OK and Cancel only set CancelFlag and close, and the caller reads the flag to decide whether to
 * use the selections.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
using System.ComponentModel;
using GalraNo.GaldaRel.Data;
using GalraNo.Core.Generics.UI;
namespace GalraNo.Core.UI
{
	/// <summary>
	/// Summary description for frmSelectReportItems.
	/// </summary>
	
	public class frmSelectReportItems : System.Windows.Forms.Form
	{
		#region Fields
		private System.Windows.Forms.ListView lstView;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.ColumnHeader columnHeader1;
		private System.Windows.Forms.ColumnHeader columnHeader2;
		private System.Windows.Forms.Button btnOK;
	    private ReportSubQueryValues m_Items;
		/// <summary>
		/// Stays true unless OK is clicked; closing the window by other means also leaves it true.
		/// </summary>
		public bool CancelFlag = true;
		#endregion

		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Default Constructor
		/// </summary>
		public frmSelectReportItems()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			SetFormLabels();
		}

		/// <summary>
		/// Set Title Constructor
		/// </summary>
		public frmSelectReportItems(string param_name)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			SetFormLabels();

			// Comes after SetFormLabels, which would otherwise replace this title; for example
			// "Provider" gives "Select Provider Items".
			this.Text = string.Format("Select {0} Items", param_name);
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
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
			this.lstView = new System.Windows.Forms.ListView();
			this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
			this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnOK = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// lstView
			// 
			this.lstView.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right));
			this.lstView.CheckBoxes = true;
			this.lstView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
																					  this.columnHeader1,
																					  this.columnHeader2});
			this.lstView.Location = new System.Drawing.Point(4, 6);
			this.lstView.Name = "lstView";
			this.lstView.Size = new System.Drawing.Size(376, 202);
			this.lstView.Sorting = System.Windows.Forms.SortOrder.Ascending;
			this.lstView.TabIndex = 0;
			this.lstView.View = System.Windows.Forms.View.Details;
			this.lstView.SelectedIndexChanged += new System.EventHandler(this.lstView_SelectedIndexChanged);
			this.lstView.ItemCheck+=new ItemCheckEventHandler(lstView_ItemCheck);
			// 
			// columnHeader1
			// 
			this.columnHeader1.Text = "Name";
			// 
			// columnHeader2
			// 
			this.columnHeader2.Text = "Description";
			// 
			// btnCancel
			// 
			this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnCancel.Location = new System.Drawing.Point(286, 216);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(90, 26);
			this.btnCancel.TabIndex = 1;
			this.btnCancel.Text = "button1";
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// btnOK
			// 
			this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnOK.Location = new System.Drawing.Point(188, 216);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(90, 26);
			this.btnOK.TabIndex = 2;
			this.btnOK.Text = "button2";
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// frmSelectReportItems
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(384, 248);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.lstView);
			this.Name = "frmSelectReportItems";
			this.Text = "frmSelectReportItems";
			this.Load += new System.EventHandler(this.frmSelectReportItems_Load);
			this.ResumeLayout(false);

		}
		#endregion

		private void frmSelectReportItems_Load(object sender, System.EventArgs e)
		{
		
		}

		/// <summary>
		/// SetFormLabels
		/// </summary>
		private void SetFormLabels()
		{
			btnCancel.Text = "Cancel";
			btnOK.Text = "OK";
			// Enter now triggers OK and Escape triggers Cancel.
			this.AcceptButton = btnOK;
			this.CancelButton = btnCancel;

			this.Text = "Select the query sub items";

		}

		/// <summary>
		/// SetupControl
		/// </summary>
		/// <param name="s">Sub query values to list</param>
		public void SetupControl(ref ReportSubQueryValues s)
		{
			m_Items = s;

			ListViewItem lstItem;

			foreach (ReportSubQueryValue item in s)
			{
				lstItem = new ListViewItem(item.Name);
				lstItem.Text = item.Name;
				lstItem.SubItems.Add(item.Description);
				lstItem.Tag = item;
				lstItem.Checked = item.IsSelected;
				lstView.Items.Add(lstItem);
			}

			foreach (ColumnHeader c in lstView.Columns)
			{
				// A width of -1 sizes each column to its longest item text.
				c.Width = -1;
			}
		}

		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			CancelFlag = true;
			this.Close();
		}

		private void btnOK_Click(object sender, System.EventArgs e)
		{
			CancelFlag = false;
			this.Close();
		}

		private void lstView_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			
		}

		private void lstView_ItemCheck(object sender, ItemCheckEventArgs e)
		{
			// The list sorts by name, so e.Index only fetches the row, and the value is reached
			// through its Tag rather than by position in the source collection.
			ReportSubQueryValue param = (ReportSubQueryValue)lstView.Items[e.Index].Tag;
			if (param != null)
			{
				param.IsSelected = (e.NewValue == CheckState.Checked);
 
			}
		}
	}
}
