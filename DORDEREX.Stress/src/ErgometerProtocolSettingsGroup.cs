/*
 * Provides a settings panel for editing the stage list of an ergometer exercise protocol, where
 * each stage has a watts value and a duration, along with a ramp flag. UpdateData(false) fills the
 * panel from ProtocolSettings, and UpdateData(true) writes the ramp flag back and refuses to save
 * a protocol with no stages. The insert, edit and delete handlers change ProtocolSettings.Stages
 * directly, rebuild the list from it, reselect the affected row and set SettingsChanged. List rows
 * stay index-aligned with Stages because the list is always rebuilt from Stages in order.
 * ProtocolSettings must be assigned before UpdateData(false) is called.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using DORDEREX;

namespace DORDEREX.Stress
{
	/// <summary>
	/// This dialog allows the user to add, edit, and delete assigned
	/// stages for a given exercise protocol
	/// </summary>
	internal class ErgometerProtocolSettingsGroup : ProtocolSettingsGroup
	{
		#region Init (IDE) components
		private System.Windows.Forms.ColumnHeader Header1;
		private System.Windows.Forms.ColumnHeader Header2;
		private System.Windows.Forms.ColumnHeader Header3;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.CheckBox ErgometerRampCheckBox;
		private System.Windows.Forms.Button ErgometerStageInsertBelow;
		private System.Windows.Forms.Button ErgometerStageInsertAbove;
		private System.Windows.Forms.Button ErgometerStageDelete;
		private System.Windows.Forms.ListView ErgometerStageListView;
		private System.Windows.Forms.Button ErgometerStageEdit;
		private System.ComponentModel.Container components;
		#endregion

		#region 'Structors
		public ErgometerProtocolSettingsGroup() : base()
		{
			// This call is required by the Windows Form Designer.
			InitializeComponent();
		}
		/// <summary>
		/// With bSaveAndValidate true this copies control state into ProtocolSettings; with false
		/// it fills the controls. Stages are not copied on save because the handlers have already
		/// edited ProtocolSettings.Stages in place. It returns false when no settings object is
		/// set, or on save when the stage list is empty (after showing the error).
		/// </summary>
		public override bool UpdateData(bool bSaveAndValidate)
		{
			if (ProtocolSettings == null) return false;
			if (bSaveAndValidate)
			{
				if (ProtocolSettings.Stages.Count <= 0)
				{
					GenFunc.ShowErrorMessage("ProtocolNoStageErr");
					return false;
				}				
				ProtocolSettings.RampThisProtocol = ErgometerRampCheckBox.Checked;
				return true;
			}
			// Buttons are refreshed first so the Insert label and the enabled state match the
			// current stage count.
			RefreshProtocolButtons();
			LoadErgometerStageListView();
			ErgometerRampCheckBox.Checked = ProtocolSettings.RampThisProtocol;
			return true;
		}
		/// <summary>
		/// Rebuilds one row per stage: a 1-based stage number, the watts value, and the duration as
		/// MM:SS. Row i-1 always shows Stages[i-1], which the handlers rely on when they index
		/// Stages by SelectedIndices. The first row is selected whenever one exists, so Edit and
		/// Delete have a target.
		/// </summary>
		private void LoadErgometerStageListView()
		{
			// Clearing also discards the five placeholder rows that InitializeComponent adds.
			ErgometerStageListView.Items.Clear();		
			ErgometerStageListView.BeginUpdate();
			for (int i=1; i <= ProtocolSettings.Stages.Count; i++)
			{
				ListViewItem item = new ListViewItem();
				item.Text = i.ToString();
				// The cast requires every stage in this protocol to be an ErgometerStage; any
				// other type throws InvalidCastException.
				ErgometerStage stage = (ErgometerStage)ProtocolSettings.Stages[i-1];
				item.SubItems.Add(stage.Watts.ToString());	
				item.SubItems.Add(GenFunc.ToStringStageTimeMMSS(stage.Duration));
				ErgometerStageListView.Items.Add(item);
			}
			ErgometerStageListView.EndUpdate();
			if (ErgometerStageListView.Items.Count > 0)
			{
				ErgometerStageListView.Items[0].Selected = true;
			}
		}
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Both insert buttons share one Click handler, which tells them apart by sender.
		/// </summary>
		private void InitializeComponent()
		{
			System.Windows.Forms.ListViewItem listViewItem1 = new System.Windows.Forms.ListViewItem(new string[] {
            "1",
            "25",
            "03:00"}, -1);
			System.Windows.Forms.ListViewItem listViewItem2 = new System.Windows.Forms.ListViewItem(new string[] {
            "2",
            "50",
            "03:00"}, -1);
			System.Windows.Forms.ListViewItem listViewItem3 = new System.Windows.Forms.ListViewItem(new string[] {
            "3",
            "75",
            "03:00"}, -1);
			System.Windows.Forms.ListViewItem listViewItem4 = new System.Windows.Forms.ListViewItem(new string[] {
            "4",
            "100",
            "03:00"}, -1);
			System.Windows.Forms.ListViewItem listViewItem5 = new System.Windows.Forms.ListViewItem(new string[] {
            "5",
            "175",
            "03:00"}, -1);
			this.ErgometerRampCheckBox = new System.Windows.Forms.CheckBox();
			this.ErgometerStageInsertBelow = new System.Windows.Forms.Button();
			this.ErgometerStageInsertAbove = new System.Windows.Forms.Button();
			this.ErgometerStageDelete = new System.Windows.Forms.Button();
			this.ErgometerStageListView = new System.Windows.Forms.ListView();
			this.Header1 = new System.Windows.Forms.ColumnHeader();
			this.Header2 = new System.Windows.Forms.ColumnHeader();
			this.Header3 = new System.Windows.Forms.ColumnHeader();
			this.ErgometerStageEdit = new System.Windows.Forms.Button();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.SuspendLayout();
			// 
			// ErgometerRampCheckBox
			// 
			this.ErgometerRampCheckBox.Location = new System.Drawing.Point(8, 256);
			this.ErgometerRampCheckBox.Name = "ErgometerRampCheckBox";
			this.ErgometerRampCheckBox.Size = new System.Drawing.Size(128, 24);
			this.ErgometerRampCheckBox.TabIndex = 6;
			this.ErgometerRampCheckBox.Text = "Ramp This Protocol";
			// 
			// ErgometerStageInsertBelow
			// 
			this.ErgometerStageInsertBelow.Location = new System.Drawing.Point(88, 216);
			this.ErgometerStageInsertBelow.Name = "ErgometerStageInsertBelow";
			this.ErgometerStageInsertBelow.Size = new System.Drawing.Size(76, 23);
			this.ErgometerStageInsertBelow.TabIndex = 3;
			this.ErgometerStageInsertBelow.Text = "Insert Below";
			this.ErgometerStageInsertBelow.Click += new System.EventHandler(this.ErgometerStageInsert_Click);
			// 
			// ErgometerStageInsertAbove
			// 
			this.ErgometerStageInsertAbove.Location = new System.Drawing.Point(8, 216);
			this.ErgometerStageInsertAbove.Name = "ErgometerStageInsertAbove";
			this.ErgometerStageInsertAbove.Size = new System.Drawing.Size(76, 23);
			this.ErgometerStageInsertAbove.TabIndex = 2;
			this.ErgometerStageInsertAbove.Text = "Insert Above";
			this.ErgometerStageInsertAbove.Click += new System.EventHandler(this.ErgometerStageInsert_Click);
			// 
			// ErgometerStageDelete
			// 
			this.ErgometerStageDelete.Location = new System.Drawing.Point(240, 216);
			this.ErgometerStageDelete.Name = "ErgometerStageDelete";
			this.ErgometerStageDelete.Size = new System.Drawing.Size(60, 23);
			this.ErgometerStageDelete.TabIndex = 5;
			this.ErgometerStageDelete.Text = "Delete";
			this.ErgometerStageDelete.Click += new System.EventHandler(this.ErgometerStageDelete_Click);
			// 
			// ErgometerStageListView
			// 
			this.ErgometerStageListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.Header1,
            this.Header2,
            this.Header3});
			this.ErgometerStageListView.FullRowSelect = true;
			this.ErgometerStageListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
			this.ErgometerStageListView.HideSelection = false;
			this.ErgometerStageListView.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
            listViewItem1,
            listViewItem2,
            listViewItem3,
            listViewItem4,
            listViewItem5});
			this.ErgometerStageListView.Location = new System.Drawing.Point(8, 24);
			this.ErgometerStageListView.MultiSelect = false;
			this.ErgometerStageListView.Name = "ErgometerStageListView";
			this.ErgometerStageListView.Size = new System.Drawing.Size(296, 180);
			this.ErgometerStageListView.TabIndex = 1;
			this.ErgometerStageListView.UseCompatibleStateImageBehavior = false;
			this.ErgometerStageListView.View = System.Windows.Forms.View.Details;
			this.ErgometerStageListView.DoubleClick += new System.EventHandler(this.ErgometerStageListView_DoubleClick);
			// 
			// Header1
			// 
			this.Header1.Text = "Stage";
			this.Header1.Width = 70;
			// 
			// Header2
			// 
			this.Header2.Text = "Watts";
			this.Header2.Width = 70;
			// 
			// Header3
			// 
			this.Header3.Text = "Duration";
			this.Header3.Width = 70;
			// 
			// ErgometerStageEdit
			// 
			this.ErgometerStageEdit.Location = new System.Drawing.Point(176, 216);
			this.ErgometerStageEdit.Name = "ErgometerStageEdit";
			this.ErgometerStageEdit.Size = new System.Drawing.Size(60, 23);
			this.ErgometerStageEdit.TabIndex = 4;
			this.ErgometerStageEdit.Text = "Edit";
			this.ErgometerStageEdit.Click += new System.EventHandler(this.ErgometerStageEdit_Click);
			// 
			// groupBox1
			// 
			this.groupBox1.Location = new System.Drawing.Point(0, 0);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(312, 292);
			this.groupBox1.TabIndex = 0;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Protocol Settings";
			// 
			// ErgometerProtocolSettingsGroup
			// 
			this.Controls.Add(this.ErgometerRampCheckBox);
			this.Controls.Add(this.ErgometerStageInsertBelow);
			this.Controls.Add(this.ErgometerStageInsertAbove);
			this.Controls.Add(this.ErgometerStageDelete);
			this.Controls.Add(this.ErgometerStageListView);
			this.Controls.Add(this.ErgometerStageEdit);
			this.Controls.Add(this.groupBox1);
			this.Name = "ErgometerProtocolSettingsGroup";
			this.Size = new System.Drawing.Size(320, 304);
			this.ResumeLayout(false);

		}
		#endregion

		#region Private functions
		/// <summary>
		/// With no stages, Insert Below is hidden and Insert Above is relabelled as plain Insert.
		/// For a default protocol, every editing control and the ramp checkbox are disabled, which
		/// makes it read-only here.
		/// </summary>
		private void RefreshProtocolButtons()
		{
			bool bHasStage = false;
			if (ProtocolSettings.Stages.Count > 0)
			{
				bHasStage = true;
			}
			ErgometerStageInsertBelow.Visible = bHasStage;
			if (bHasStage)
			{
				ErgometerStageInsertAbove.Text = GenFunc.LoadString("InsertAbove");
			} 
			else
			{
				ErgometerStageInsertAbove.Text = GenFunc.LoadString("Insert");
			}
			ErgometerStageInsertAbove.Enabled =
			ErgometerStageInsertBelow.Enabled = 
			ErgometerStageEdit.Enabled = 
			ErgometerStageDelete.Enabled = 
			ErgometerRampCheckBox.Enabled = !ProtocolSettings.IsDefault;
		}
		/// <summary>
		/// Builds the same rows and selection as LoadErgometerStageListView, one row per stage in
		/// Stages order.
		/// </summary>
		private void LoadProtocolSettingsListView()
		{
			ErgometerStageListView.Items.Clear();		
			ErgometerStageListView.BeginUpdate();
			for (int i=1; i <= ProtocolSettings.Stages.Count; i++)
			{
				ListViewItem item = new ListViewItem();
				item.Text = i.ToString();
				ErgometerStage stage = (ErgometerStage)ProtocolSettings.Stages[i-1];				
				item.SubItems.Add(stage.Watts.ToString());	
				item.SubItems.Add(GenFunc.ToStringStageTimeMMSS(stage.Duration));
				ErgometerStageListView.Items.Add(item);
			}
			ErgometerStageListView.EndUpdate();
			if (ErgometerStageListView.Items.Count > 0)
			{
				ErgometerStageListView.Items[0].Selected = true;
			}
		}
		#endregion

		#region Event handlers
		/// <summary>
		/// The new stage starts at 100 W for 3 minutes, and takes its duration from the selected
		/// stage if there is one. For example, with the second row selected (index 1), Insert Above
		/// inserts at 1 and titles the dialog "2", while Insert Below inserts at 2 and titles it
		/// "3". With no selection, nCurIdx stays 0. The same defStage object shown in the dialog is
		/// inserted, and only on OK.
		/// </summary>
		private void ErgometerStageInsert_Click(object sender, System.EventArgs e)
		{
			// determine insert location
			bool bInsertAbove = false;
			if (sender == ErgometerStageInsertAbove)
			{
				bInsertAbove = true;
			}
			ErgometerStage defStage = new ErgometerStage((short)100, 
				new TimeSpan(0,3,0));
			int nCurIdx = 0;
			ErgometerStage stage;
			if (ErgometerStageListView.SelectedItems.Count > 0)
			{
				nCurIdx = ErgometerStageListView.SelectedIndices[0];
				stage = (ErgometerStage)ProtocolSettings.Stages[nCurIdx];
				defStage.Duration = stage.Duration;
			}
			int nInsertIdx = nCurIdx;
			if (!bInsertAbove)
			{
				nInsertIdx = nCurIdx + 1;
			}
			string strStageNum = (nInsertIdx+1).ToString();
			BicycleStageDlg dlg = new BicycleStageDlg(defStage, strStageNum);
			if (dlg.ShowDialog(this) == DialogResult.OK)
			{		
				ProtocolSettings.Stages.Insert(nInsertIdx, defStage);
				// This refresh is needed when the first stage is added, so that Insert Below
				// appears and the label changes.
				RefreshProtocolButtons();
				LoadErgometerStageListView();
				// Reselects the new row, because the reload moved the selection to row 0.
				ErgometerStageListView.Items[nInsertIdx].Selected = true;	
				ErgometerStageListView.EnsureVisible(nInsertIdx);
				SettingsChanged = true;
			}
		}
		/// <summary>
		/// The dialog edits a clone, so Cancel leaves the stored stage untouched. On OK, watts and
		/// duration are copied into the original object already held in Stages.
		/// </summary>
		private void ErgometerStageEdit_Click(object sender, System.EventArgs e)
		{
			if (ErgometerStageListView.SelectedItems.Count > 0)
			{		 
				int nEditIdx = ErgometerStageListView.SelectedIndices[0];
				ErgometerStage oldStage = (ErgometerStage)ProtocolSettings.Stages[nEditIdx];
				string strStageNum = (nEditIdx+1).ToString();
				ErgometerStage stage = (ErgometerStage)GenFunc.Clone(oldStage);
				BicycleStageDlg dlg = new BicycleStageDlg(stage, strStageNum);
				if (dlg.ShowDialog(this) == DialogResult.OK)
				{				
					oldStage.Duration = stage.Duration;
					oldStage.Watts = stage.Watts;
					LoadErgometerStageListView();
					ErgometerStageListView.Items[nEditIdx].Selected = true;
					ErgometerStageListView.EnsureVisible(nEditIdx);
					SettingsChanged = true;
				}
			}
		}
		/// <summary>
		/// Removes the selected stage and selects the row that moved into its place. For example,
		/// deleting index 2 of 3 leaves 2 rows; since 2 is not less than 2, the reload's selection
		/// of row 0 stays.
		/// </summary>
		private void ErgometerStageDelete_Click(object sender, System.EventArgs e)
		{
			if (ErgometerStageListView.SelectedItems.Count > 0)
			{
				int nDelIdx = ErgometerStageListView.SelectedIndices[0];
				ErgometerStage stage = (ErgometerStage)ProtocolSettings.Stages[nDelIdx];	
				ProtocolSettings.Stages.Remove(stage);
				LoadErgometerStageListView();
				if (nDelIdx < ErgometerStageListView.Items.Count)
				{
					ErgometerStageListView.Items[nDelIdx].Selected = true;
					ErgometerStageListView.EnsureVisible(nDelIdx);
				}
				// Button states depend only on whether any stage exists, so a refresh is needed
				// only when the list becomes empty.
				if (ErgometerStageListView.Items.Count == 0)
				{
					RefreshProtocolButtons();
				}
				SettingsChanged = true;
			}			
		}
		/// <summary>
		/// Checking Edit.Enabled keeps double-click from editing a default protocol.
		/// </summary>
		private void ErgometerStageListView_DoubleClick(object sender, System.EventArgs e)
		{
			if (ErgometerStageEdit.Enabled)
			{
				ErgometerStageEdit_Click(sender, e);
			}
		}
		#endregion
	}
}
