/*
 * Edits the area code dialing rules used for faxing. The constructor loads every row of
 * area_code_rules into one SmartDataTable and shows each row in the list view. Add, update and
 * delete change that table and the list view together and set a dirty flag. The table is written
 * back to the database only in the Closing handler, and only when that flag is set. Every edit to
 * the text boxes and check boxes reruns ToggleEnabled, which decides which of New and Update may
 * be used. Each database step opens its own DatabaseClient and attaches it to the shared table
 * before touching it.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Data;

using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Dialogs.Fax
{
	/// <summary>
	/// Summary description for AreaCodeRulesDialog.
	/// </summary>
	internal class AreaCodeRulesDialog : System.Windows.Forms.Form
	{
		/// <summary>
		/// Subitem indexes in the list view. They match the order of Columns.Add in the constructor
		/// and the array built by AreaCodeRuleItem.
		/// </summary>
		private enum enumAreaCodeRulesColumns
		{
			AreaCode								= 0,
			Rule									= 1,
			Prefix									= 2,
			IncludeIndicator						= 3
		}

		private System.Windows.Forms.Button cmdNew;
		private System.Windows.Forms.Button cmdUpdate;
		private System.Windows.Forms.Button cmdDelete;
		private System.Windows.Forms.Button cmdClose;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.ListView lvAreaCode;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.CheckBox chkDial;
		private System.Windows.Forms.CheckBox chkInclude;
		private System.Windows.Forms.TextBox txtAreaCode;
		private System.Windows.Forms.TextBox txtDial;
		private System.ComponentModel.Container components = null;
        /// <summary>
        /// The in-memory copy of the rules. AddRule, UpdateRule and DeleteRule change it, and the
        /// Closing handler saves it.
        /// </summary>
        private SmartDataTable sdtAreaCodeRules;
        /// <summary>
        /// Set by KeyDown and read by the KeyPress that follows for the same keystroke.
        /// </summary>
        private bool nonNumberEntered;
        /// <summary>
        /// Set after each successful add, update or delete. The Closing handler saves only when it
        /// is true.
        /// </summary>
        private bool mbDirty;
		private string msUserID;

		public AreaCodeRulesDialog(string UserID)
		{
			InitializeComponent();

			// Everything starts disabled until a row is clicked or an area code is typed. Changing
			// those controls runs ToggleEnabled, which turns the buttons back on.
			txtDial.Enabled = false;
			cmdNew.Enabled = false;
			cmdUpdate.Enabled = false;
			cmdDelete.Enabled = false;

			lvAreaCode.View = View.Details;
			lvAreaCode.FullRowSelect = true;
			lvAreaCode.AllowColumnReorder = false;
			lvAreaCode.HideSelection = false;
			lvAreaCode.MultiSelect = false;
            sdtAreaCodeRules = null;
            mbDirty = false;
			msUserID = UserID;

			lvAreaCode.Columns.Add("Area Code", 70, HorizontalAlignment.Left);
			lvAreaCode.Columns.Add("Rule", 220, HorizontalAlignment.Left);
			// The prefix and indicator columns have zero width. They hold the raw values that
			// PopulateControls and ToggleEnabled read back.
			lvAreaCode.Columns.Add("Prefix", 0, HorizontalAlignment.Left);
			lvAreaCode.Columns.Add("Include Area Code Indicator", 0, HorizontalAlignment.Left);

			// Runs after the columns exist, because each loaded item fills all four of them.
			LoadAreaCodeRules();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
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
			this.cmdNew = new System.Windows.Forms.Button();
			this.cmdUpdate = new System.Windows.Forms.Button();
			this.cmdDelete = new System.Windows.Forms.Button();
			this.cmdClose = new System.Windows.Forms.Button();
			this.lvAreaCode = new System.Windows.Forms.ListView();
			this.label1 = new System.Windows.Forms.Label();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.txtDial = new System.Windows.Forms.TextBox();
			this.txtAreaCode = new System.Windows.Forms.TextBox();
			this.chkInclude = new System.Windows.Forms.CheckBox();
			this.chkDial = new System.Windows.Forms.CheckBox();
			this.label3 = new System.Windows.Forms.Label();
			this.groupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// cmdNew
			// 
			this.cmdNew.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.cmdNew.Location = new System.Drawing.Point(13, 304);
			this.cmdNew.Name = "cmdNew";
			this.cmdNew.TabIndex = 3;
			this.cmdNew.Text = "Add &New";
			this.cmdNew.Click += new System.EventHandler(this.cmdNew_Click);
			// 
			// cmdUpdate
			// 
			this.cmdUpdate.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.cmdUpdate.Location = new System.Drawing.Point(94, 304);
			this.cmdUpdate.Name = "cmdUpdate";
			this.cmdUpdate.TabIndex = 4;
			this.cmdUpdate.Text = "&Update";
			this.cmdUpdate.Click += new System.EventHandler(this.cmdUpdate_Click);
			// 
			// cmdDelete
			// 
			this.cmdDelete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.cmdDelete.Location = new System.Drawing.Point(175, 304);
			this.cmdDelete.Name = "cmdDelete";
			this.cmdDelete.TabIndex = 5;
			this.cmdDelete.Text = "&Delete";
			this.cmdDelete.Click += new System.EventHandler(this.cmdDelete_Click);
			// 
			// cmdClose
			// 
			this.cmdClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.cmdClose.Location = new System.Drawing.Point(256, 304);
			this.cmdClose.Name = "cmdClose";
			this.cmdClose.TabIndex = 6;
			this.cmdClose.Text = "&Close";
			this.cmdClose.Click += new System.EventHandler(this.cmdClose_Click);
			// 
			// lvAreaCode
			// 
			this.lvAreaCode.Location = new System.Drawing.Point(10, 25);
			this.lvAreaCode.Name = "lvAreaCode";
			this.lvAreaCode.Size = new System.Drawing.Size(320, 173);
			this.lvAreaCode.TabIndex = 1;
			this.lvAreaCode.Click += new System.EventHandler(this.lvAreaCode_Click);
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(10, 5);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(124, 16);
			this.label1.TabIndex = 0;
			this.label1.Text = "Area Code Rules:";
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.AddRange(new System.Windows.Forms.Control[] {
																					this.txtDial,
																					this.txtAreaCode,
																					this.chkInclude,
																					this.chkDial,
																					this.label3});
			this.groupBox1.Location = new System.Drawing.Point(10, 206);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(320, 88);
			this.groupBox1.TabIndex = 2;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "When faxing to phone numbers that contain this area code";
			// 
			// txtDial
			// 
			this.txtDial.Location = new System.Drawing.Point(81, 38);
			this.txtDial.Name = "txtDial";
			this.txtDial.TabIndex = 4;
			this.txtDial.Text = "";
			this.txtDial.TextChanged += new System.EventHandler(this.txtDial_TextChanged);
			// 
			// txtAreaCode
			// 
			this.txtAreaCode.Location = new System.Drawing.Point(81, 16);
			this.txtAreaCode.MaxLength = 3;
			this.txtAreaCode.Name = "txtAreaCode";
			this.txtAreaCode.Size = new System.Drawing.Size(36, 20);
			this.txtAreaCode.TabIndex = 2;
			this.txtAreaCode.Text = "";
			this.txtAreaCode.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtAreaCode_KeyDown);
			this.txtAreaCode.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtAreaCode_KeyPress);
			this.txtAreaCode.TextChanged += new System.EventHandler(this.txtAreaCode_TextChanged);
			// 
			// chkInclude
			// 
			this.chkInclude.Location = new System.Drawing.Point(7, 64);
			this.chkInclude.Name = "chkInclude";
			this.chkInclude.Size = new System.Drawing.Size(160, 18);
			this.chkInclude.TabIndex = 5;
			this.chkInclude.Text = "Include the area code";
			this.chkInclude.CheckedChanged += new System.EventHandler(this.chkInclude_CheckedChanged);
			// 
			// chkDial
			// 
			this.chkDial.Location = new System.Drawing.Point(7, 40);
			this.chkDial.Name = "chkDial";
			this.chkDial.Size = new System.Drawing.Size(68, 18);
			this.chkDial.TabIndex = 3;
			this.chkDial.Text = "Dial";
			this.chkDial.CheckedChanged += new System.EventHandler(this.chkDial_CheckedChanged);
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(7, 19);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(64, 18);
			this.label3.TabIndex = 1;
			this.label3.Text = "Area code:";
			// 
			// AreaCodeRulesDialog
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(342, 336);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.groupBox1,
																		  this.label1,
																		  this.lvAreaCode,
																		  this.cmdClose,
																		  this.cmdDelete,
																		  this.cmdUpdate,
																		  this.cmdNew});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AreaCodeRulesDialog";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Area Code Rules";
			this.Closing += new System.ComponentModel.CancelEventHandler(this.AreaCodeRulesDialog_Closing);
			this.groupBox1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private void cmdClose_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// The prefix box can be edited only while Dial is checked.
		/// </summary>
		private void chkDial_CheckedChanged(object sender, System.EventArgs e)
		{
			txtDial.Enabled = chkDial.Checked;
			ToggleEnabled();
		}

		private void cmdNew_Click(object sender, System.EventArgs e)
		{
			AddRule();
		}

		private void cmdUpdate_Click(object sender, System.EventArgs e)
		{
			UpdateRule();
		}

		private void cmdDelete_Click(object sender, System.EventArgs e)
		{
			DeleteRule();
		}

		private void txtAreaCode_TextChanged(object sender, System.EventArgs e)
		{
			ToggleEnabled();
		}

		private void txtAreaCode_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			nonNumberEntered = false;

			// Flags a top-row key outside D0–D9, or a Shift combination other than with D8 or D5.
			// A flagged key is still let through if it is a numpad digit or Backspace. For
			// example, 'A' is flagged, so the KeyPress that follows discards it.
			if((e.KeyCode < Keys.D0) || (e.KeyCode > Keys.D9) ||
				(e.Shift && e.KeyCode != Keys.D8 && e.Shift && e.KeyCode != Keys.D5))
			{
				if ((e.KeyCode < Keys.NumPad0) || (e.KeyCode > Keys.NumPad9))
				{
					if(e.KeyCode != Keys.Back)
					{
						nonNumberEntered = true;
					}
				}
			}
		}

		private void txtAreaCode_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			if(nonNumberEntered)
			{
				// Marking the event handled keeps the character out of the box.
				e.Handled = true;
			}
		}

		private void lvAreaCode_Click(object sender, System.EventArgs e)
		{
			// Copies the clicked row into the edit controls. Setting them raises their change
			// events, which rerun ToggleEnabled.
			PopulateControls(lvAreaCode.SelectedItems[0]);
		}

		private void chkInclude_CheckedChanged(object sender, System.EventArgs e)
		{
			ToggleEnabled();
		}

		private void txtDial_TextChanged(object sender, System.EventArgs e)
		{
			ToggleEnabled();
		}

		private void AreaCodeRulesDialog_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			if (!mbDirty)
			{
				return;
			}
			// Sends every pending add, update and delete in one Update call, using a fresh client.
			using (DatabaseClient dbc = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				sdtAreaCodeRules.DatabaseClient = dbc;
				sdtAreaCodeRules.Update();
			}
		}

		/// <summary>
		/// Resetting these controls raises their change handlers. As a result, txtDial is disabled
		/// again and the buttons are recalculated for an empty form.
		/// </summary>
		private void ClearForm()
		{
			txtAreaCode.Text			=	string.Empty;
			txtDial.Text				=	string.Empty;
			chkDial.Checked				=	false;
			chkInclude.Checked			=	false;
		}

		private void LoadAreaCodeRules()
		{
			try
			{
                // Also selects the audit columns, so AddRule can fill them on a new row.
                string sql = "SELECT area_code, dial_prefix, dial_area_code, created_by, create_timestamp, modified_by, modify_timestamp " +
                      "FROM area_code_rules " +
                      "ORDER BY area_code";
                using (DatabaseClient dbc = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    sdtAreaCodeRules = new SmartDataTable(sql, dbc);
                    // The list is cleared first so that it mirrors the table exactly.
                    lvAreaCode.Items.Clear();
                    foreach (DataRow dr in sdtAreaCodeRules.DataTable.Rows)
                    {
                        lvAreaCode.Items.Add(AreaCodeRuleItem(dr["area_code"].ToString(), dr["dial_prefix"].ToString(), dr["dial_area_code"].ToString()));
                    }
                }
			}
			catch(Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to load Area Code Rules.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}

		/// <summary>
		/// Example: prefix "9" with the area code gives "Dial 9 plus the area code". An empty
		/// prefix with the area code gives "Dial area code". An empty prefix without it gives "Dial
		/// number only".
		/// </summary>
		private string BuildRuleString(string DialPrefix, bool IncludeAreaCode)
		{
			string ruleString = string.Empty;

			if(DialPrefix != string.Empty && IncludeAreaCode != false)
			{
				ruleString = string.Format("Dial {0} plus the area code", DialPrefix);
			}
			else if(DialPrefix != string.Empty)
			{
				ruleString = string.Format("Dial {0}", DialPrefix);
			}
			else if(IncludeAreaCode)
			{
				ruleString = "Dial area code";
			}
			else
			{
				ruleString = "Dial number only";
			}

			return ruleString;
		}

		private void PopulateControls(ListViewItem SelectedItem)
		{
			try
			{
				txtAreaCode.Text		=	SelectedItem.SubItems[(int)enumAreaCodeRulesColumns.AreaCode].Text;
				txtDial.Text			=	SelectedItem.SubItems[(int)enumAreaCodeRulesColumns.Prefix].Text;
				// Dial is checked exactly when the stored prefix is non-empty.
				chkDial.Checked			=	(SelectedItem.SubItems[(int)enumAreaCodeRulesColumns.Prefix].Text != string.Empty);
				// Only "0" means unchecked. Any other indicator text checks the box.
				chkInclude.Checked		=	(SelectedItem.SubItems[(int)enumAreaCodeRulesColumns.IncludeIndicator].Text == "0" ? false : true);
				cmdDelete.Enabled		=	true;

			}
			catch(Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to populate controls.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}

		private void ToggleEnabled()
		{
			string selectedAreaCode		=	string.Empty;
			string selectedDial			=	string.Empty;
			bool selectedInclude		=	false;

			// With no selection, Update stays off and New is allowed once the code has three
			// characters, e.g. "212" but not "21".
			if (lvAreaCode.SelectedItems.Count == 0)
			{
				cmdUpdate.Enabled		= false;

				if ((txtAreaCode.Text.Length == 3))
				{
					cmdNew.Enabled = true;
				}
				else
				{
					cmdNew.Enabled		= false;
				}

				return;
			}

			selectedAreaCode			=	lvAreaCode.SelectedItems[0].SubItems[(int)enumAreaCodeRulesColumns.AreaCode].Text;
			selectedDial				=	lvAreaCode.SelectedItems[0].SubItems[(int)enumAreaCodeRulesColumns.Prefix].Text;
			selectedInclude				=	(lvAreaCode.SelectedItems[0].SubItems[(int)enumAreaCodeRulesColumns.IncludeIndicator].Text == "0" ? false : true);

			// A checked Dial with an empty prefix, or an area code that is not three characters,
			// blocks both New and Update.
			if ((chkDial.Checked && (txtDial.Text == string.Empty))	||
				(txtAreaCode.Text.Length != 3))
			{
				cmdNew.Enabled			=	false;
				cmdUpdate.Enabled		=	false;

				return;
			}

			// Any difference from the selected row enables Update. The third clause counts
			// unchecking Dial while the old prefix is still in the box as a change, since saving
			// would then clear the prefix. Example: the row has "9", the user unchecks Dial, and
			// Update turns on.
			if ((txtAreaCode.Text != selectedAreaCode) ||
				((txtDial.Text != selectedDial) && chkDial.Checked) ||
				((txtDial.Text == selectedDial) && !chkDial.Checked && txtDial.Text != string.Empty) ||
				chkInclude.Checked != (lvAreaCode.SelectedItems[0].SubItems[(int)enumAreaCodeRulesColumns.IncludeIndicator].Text == "0" ? false : true))
			{
				cmdUpdate.Enabled = true;

				// New stays off while the typed code equals the selected row's code.
				if (selectedAreaCode.Equals(txtAreaCode.Text))
				{
					cmdNew.Enabled = false;
				}
				else
				{
					cmdNew.Enabled = true;
				}

				return;
			}

			if (!selectedAreaCode.Equals(txtAreaCode.Text))
			{
				cmdNew.Enabled = true;
				cmdUpdate.Enabled = true;
			}
			else
			{
				cmdNew.Enabled = false;
				cmdUpdate.Enabled = false;
			}
		}

		private ListViewItem AreaCodeRuleItem(string AreaCode, string Prefix, string DialAreaCode)
		{
			// The stored value is trimmed, so " 0" counts as false. An empty value counts as true.
			bool include		=	(DialAreaCode.Trim() == "0" ? false : true);

			return AreaCodeRuleItem(AreaCode, Prefix, include);
		}

		private ListViewItem AreaCodeRuleItem(string AreaCode, string Prefix, bool DialAreaCode)
		{
			ListViewItem item = new ListViewItem(AreaCode.Trim());

			// The three subitems follow the enum order. The indicator is stored as "1" or "0", the
			// form that PopulateControls and ToggleEnabled compare against.
			item.SubItems.AddRange(new string[3] {BuildRuleString(Prefix.Trim(), DialAreaCode), Prefix.Trim(), (DialAreaCode ? "1" : "0")});

			return item;
		}

		/// <summary>
		/// The new row gets both audit pairs set to the current user and time. Nothing reaches the
		/// database until the form closes.
		/// </summary>
		private void AddRule()
		{
			try
			{
                using (DatabaseClient dbc = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    sdtAreaCodeRules.DatabaseClient = dbc;

                    SmartRow dr = sdtAreaCodeRules.NewRow();

                    dr["area_code"] = new SmartValue(txtAreaCode.Text);
                    dr["dial_prefix"] = new SmartValue(chkDial.Checked ? txtDial.Text : string.Empty);
                    dr["dial_area_code"] = new SmartValue(chkInclude.Checked ? "1" : "0");
                    dr["created_by"] = new SmartValue(msUserID);
                    dr["create_timestamp"] = new SmartValue(DateTime.Now); 
                    dr["modified_by"] = new SmartValue(msUserID); 
                    dr["modify_timestamp"] = new SmartValue(DateTime.Now); 

                    sdtAreaCodeRules.Add(dr);
                }

				// Built from the same values as the table row, so the list and the table stay in
				// step. The item is appended at the end, not placed in area code order.
				lvAreaCode.Items.Add(AreaCodeRuleItem(txtAreaCode.Text, (chkDial.Checked ? txtDial.Text : string.Empty), chkInclude.Checked));
				mbDirty = true;
			}
			catch(Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to add rule.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			// Runs after a failure as well, so the typed values are lost either way.
			ClearForm();
		}

		private void UpdateRule()
		{
        try
        {
            using (DatabaseClient dbc = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                sdtAreaCodeRules.DatabaseClient = dbc;
                // This first lookup uses the list item's old code and renames the row. The lookups
                // after it use the typed code, so they depend on this rename happening first.
                sdtAreaCodeRules.Find(lvAreaCode.SelectedItems[0].Text)["area_code"] = new SmartValue(txtAreaCode.Text);
                sdtAreaCodeRules.Find(txtAreaCode.Text)["dial_prefix"] = new SmartValue(chkDial.Checked ? txtDial.Text : string.Empty);
                SmartRow sr = sdtAreaCodeRules.Find(txtAreaCode.Text);
                sr["dial_area_code"] = new SmartValue(chkInclude.Checked ? "1" : "0");
                sdtAreaCodeRules.Find(txtAreaCode.Text)["modified_by"] = new SmartValue(msUserID); 
            }

				// Replaces the item at the selected index, so its hidden columns carry the new
				// values.
				lvAreaCode.Items[lvAreaCode.SelectedIndices[0]] = AreaCodeRuleItem(txtAreaCode.Text, (chkDial.Checked ? txtDial.Text : string.Empty), chkInclude.Checked);

				// All three buttons are turned off until the user clicks a row again or types.
				cmdUpdate.Enabled = false;
				cmdNew.Enabled = false;
				cmdDelete.Enabled = false;
				mbDirty = true;
			}
			catch(Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to update rule.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}

		}

		private void DeleteRule()
		{
        try
        {
            using (DatabaseClient dbc = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                sdtAreaCodeRules.DatabaseClient = dbc;
                // Deletes the table row that matches the selected item's area code. The database
                // delete happens when the form closes.
                sdtAreaCodeRules.Find(lvAreaCode.SelectedItems[0].Text).Delete();
            }

				lvAreaCode.Items.Remove(lvAreaCode.Items[lvAreaCode.SelectedIndices[0]]);
				mbDirty = true;
			}
			catch(Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to delete rule.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}
	
	}
}
