/*
 * Shows and edits a pharmacological protocol: a medication name, a dosage unit and an ordered list
 * of stages, each with a dose and a duration. UpdateData works in two directions. With false it
 * copies the protocol into the text boxes and list view. With true it validates the text boxes and
 * writes changed values back, setting SettingsChanged. The Insert, Edit and Delete handlers change
 * ProtocolSettings.Stages directly and then rebuild the list from it, so list row i matches stage
 * i. For a default protocol the text boxes are read-only and the stage buttons are disabled.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// PharmacologicalProtocolSettingsGroup 的摘要描述。
	/// </summary>
	internal class PharmacologicalProtocolSettingsGroup : ProtocolSettingsGroup
	{
        private System.Windows.Forms.GroupBox groupBox5;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ColumnHeader Header1;
        private System.Windows.Forms.ColumnHeader Header2;
        private System.Windows.Forms.ColumnHeader Header3;
        private System.Windows.Forms.TextBox PharmPSDosageUnit;
        private System.Windows.Forms.TextBox PharmPSMedication;
        private System.Windows.Forms.Button PharmPSInsertBelow;
        private System.Windows.Forms.Button PharmPSInsertAbove;
        private System.Windows.Forms.Button PharmPSDelete;
        private System.Windows.Forms.ListView PharmStageListView;
        private System.Windows.Forms.Button PharmPSEdit;
        private System.ComponentModel.Container components = null;

		public PharmacologicalProtocolSettingsGroup() : base()
		{
			// 此一呼叫為 C#  設計工具之一部分
			InitializeComponent();

			// If ProtocolSettings is still null here, UpdateData returns false, and the designer's
			// five sample rows and default texts stay on screen.
			UpdateData(false);
		}

		/// <summary>
		/// On save, the checks run in order: medication, then dosage unit, then stage count. The
		/// first failure shows its message and returns false with nothing written. Each field is
		/// assigned only if it differs, so SettingsChanged is set only by a real change.
		/// </summary>
		public override bool UpdateData(bool bSaveAndValidate)
		{
			if (ProtocolSettings == null)
				return false;

			// ProtocolSettings must really be a PharmProtocolSettings, or this cast throws
			// InvalidCastException.
			PharmProtocolSettings settings = (PharmProtocolSettings) ProtocolSettings;

			if (bSaveAndValidate)
			{
				// Because of the Trim, a name made only of spaces counts as blank.
				string strMedication = PharmPSMedication.Text.Trim();
				if (strMedication == string.Empty)
				{
					GenFunc.ShowErrorMessage("MedicationBlankErr");
					return false;
				}

				string strDosageUnit = PharmPSDosageUnit.Text.Trim();
				if (strDosageUnit == string.Empty)
				{
					GenFunc.ShowErrorMessage("DosageUnitBlankErr");
					return false;
				}

				// A protocol with no stages cannot be saved.
				if (ProtocolSettings.Stages.Count <= 0)
				{
					GenFunc.ShowErrorMessage("ProtocolNoStageErr");
					return false;
				}

				if (settings.DoseUnits != strDosageUnit)
				{
					settings.DoseUnits = strDosageUnit;
					SettingsChanged = true;
				}
				if (settings.Medication != strMedication)
				{
					settings.Medication = strMedication;
					SettingsChanged = true;
				}
				return true;
			}
			
			// Display data
			PharmPSMedication.Text = settings.Medication;
			PharmPSDosageUnit.Text = settings.DoseUnits;

			RefreshProtocolButtons();
			LoadProtocolStageListView();
			return true;
		}

		/// <summary>
		/// Rebuilds every row from Stages. The row text is the 1-based stage number, so the third
		/// stage shows "3", followed by its dose and its duration as mm:ss. Row 0 is then selected,
		/// so callers that want another row must reselect it afterwards.
		/// </summary>
		private	void LoadProtocolStageListView()
		{
			PharmStageListView.Items.Clear();
			PharmStageListView.BeginUpdate();
			for (int i = 1; i <= ProtocolSettings.Stages.Count; i++)
			{
				ListViewItem lvi = new ListViewItem();
				lvi.Text = i.ToString();
				PharmacologicalStage st = (PharmacologicalStage) ProtocolSettings.Stages[i - 1];
				lvi.SubItems.Add(st.Dose.ToString());
				lvi.SubItems.Add(GenFunc.ToStringStageTimeMMSS(st.Duration));
				PharmStageListView.Items.Add(lvi);
			}
			PharmStageListView.EndUpdate();
			if (PharmStageListView.Items.Count > 0)
				PharmStageListView.Items[0].Selected = true;
		}

		protected override void	Dispose(bool disposing)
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

		#region Windows Designer
		private void InitializeComponent()
		{
			System.Windows.Forms.ListViewItem listViewItem1 = new System.Windows.Forms.ListViewItem(new string[] {
																								"1",
																								"5",
																								"03:00"}, -1);
			System.Windows.Forms.ListViewItem listViewItem2 = new System.Windows.Forms.ListViewItem(new string[] {
																								"2",
																								"10",
																								"03:00"}, -1);
			System.Windows.Forms.ListViewItem listViewItem3 = new System.Windows.Forms.ListViewItem(new string[] {
																								"3",
																								"15",
																								"03:00"}, -1);
			System.Windows.Forms.ListViewItem listViewItem4 = new System.Windows.Forms.ListViewItem(new string[] {
																								"4",
																								"20",
																								"03:00"}, -1);
			System.Windows.Forms.ListViewItem listViewItem5 = new System.Windows.Forms.ListViewItem(new string[] {
																								"5",
																								"25",
																								"03:00"}, -1);
			this.groupBox5 = new System.Windows.Forms.GroupBox();
			this.PharmPSDosageUnit = new System.Windows.Forms.TextBox();
			this.label2 = new System.Windows.Forms.Label();
			this.PharmPSMedication = new System.Windows.Forms.TextBox();
			this.label1 = new System.Windows.Forms.Label();
			this.PharmPSInsertBelow = new System.Windows.Forms.Button();
			this.PharmPSInsertAbove = new System.Windows.Forms.Button();
			this.PharmPSDelete = new System.Windows.Forms.Button();
			this.PharmStageListView = new System.Windows.Forms.ListView();
			this.Header1 = new System.Windows.Forms.ColumnHeader();
			this.Header2 = new System.Windows.Forms.ColumnHeader();
			this.Header3 = new System.Windows.Forms.ColumnHeader();
			this.PharmPSEdit = new System.Windows.Forms.Button();
			this.groupBox5.SuspendLayout();
			this.SuspendLayout();
			// 
			// groupBox5
			// 
			this.groupBox5.Controls.Add(this.PharmPSDosageUnit);
			this.groupBox5.Controls.Add(this.label2);
			this.groupBox5.Controls.Add(this.PharmPSMedication);
			this.groupBox5.Controls.Add(this.label1);
			this.groupBox5.Controls.Add(this.PharmPSInsertBelow);
			this.groupBox5.Controls.Add(this.PharmPSInsertAbove);
			this.groupBox5.Controls.Add(this.PharmPSDelete);
			this.groupBox5.Controls.Add(this.PharmStageListView);
			this.groupBox5.Controls.Add(this.PharmPSEdit);
			this.groupBox5.Location = new System.Drawing.Point(0, 0);
			this.groupBox5.Name = "groupBox5";
			this.groupBox5.Size = new System.Drawing.Size(312, 292);
			this.groupBox5.TabIndex = 0;
			this.groupBox5.TabStop = false;
			this.groupBox5.Text = "Protocol Settings";
			// 
			// PharmPSDosageUnit
			// 
			this.PharmPSDosageUnit.Location = new System.Drawing.Point(96, 56);
			this.PharmPSDosageUnit.Name = "PharmPSDosageUnit";
			this.PharmPSDosageUnit.Size = new System.Drawing.Size(80, 20);
			this.PharmPSDosageUnit.TabIndex = 3;
			this.PharmPSDosageUnit.Text = "mcg/kg/min";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(8, 56);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(72, 16);
			this.label2.TabIndex = 2;
			this.label2.Text = "Dosage Units";
			// 
			// PharmPSMedication
			// 
			this.PharmPSMedication.Location = new System.Drawing.Point(96, 24);
			this.PharmPSMedication.Name = "PharmPSMedication";
			this.PharmPSMedication.Size = new System.Drawing.Size(144, 20);
			this.PharmPSMedication.TabIndex = 1;
			this.PharmPSMedication.Text = "Dobutamine";
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 24);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(64, 16);
			this.label1.TabIndex = 0;
			this.label1.Text = "Medication";
			// 
			// PharmPSInsertBelow
			// 
			this.PharmPSInsertBelow.Location = new System.Drawing.Point(96, 220);
			this.PharmPSInsertBelow.Name = "PharmPSInsertBelow";
			this.PharmPSInsertBelow.Size = new System.Drawing.Size(76, 23);
			this.PharmPSInsertBelow.TabIndex = 6;
			this.PharmPSInsertBelow.Text = "Insert Below";
			this.PharmPSInsertBelow.Click += new System.EventHandler(this.PharmPSInsert_Click);
			// 
			// PharmPSInsertAbove
			// 
			this.PharmPSInsertAbove.Location = new System.Drawing.Point(12, 220);
			this.PharmPSInsertAbove.Name = "PharmPSInsertAbove";
			this.PharmPSInsertAbove.Size = new System.Drawing.Size(76, 23);
			this.PharmPSInsertAbove.TabIndex = 5;
			this.PharmPSInsertAbove.Text = "Insert Above";
			this.PharmPSInsertAbove.Click += new System.EventHandler(this.PharmPSInsert_Click);
			// 
			// PharmPSDelete
			// 
			this.PharmPSDelete.Location = new System.Drawing.Point(256, 220);
			this.PharmPSDelete.Name = "PharmPSDelete";
			this.PharmPSDelete.Size = new System.Drawing.Size(48, 23);
			this.PharmPSDelete.TabIndex = 8;
			this.PharmPSDelete.Text = "&Delete";
			this.PharmPSDelete.Click += new System.EventHandler(this.PharmPSDelete_Click);
			// 
			// PharmStageListView
			// 
			this.PharmStageListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[3] { this.Header1, this.Header2, this.Header3 });
			this.PharmStageListView.FullRowSelect = true;
			this.PharmStageListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
			this.PharmStageListView.HideSelection = false;
			this.PharmStageListView.Items.AddRange(new System.Windows.Forms.ListViewItem[5] {
																								listViewItem1, 
																								listViewItem2, 
																								listViewItem3, 
																								listViewItem4, 
																								listViewItem5});
			this.PharmStageListView.Location = new System.Drawing.Point(8, 88);
			this.PharmStageListView.MultiSelect = false;
			this.PharmStageListView.Name = "PharmStageListView";
			this.PharmStageListView.Size = new System.Drawing.Size(296, 112);
			this.PharmStageListView.TabIndex = 4;
			this.PharmStageListView.UseCompatibleStateImageBehavior = false;
			this.PharmStageListView.View = System.Windows.Forms.View.Details;
			this.PharmStageListView.DoubleClick += new System.EventHandler(this.PharmStageListView_DoubleClick);
			// 
			// Header1
			// 
			this.Header1.Text = "Stage";
			this.Header1.Width = 95;
			// 
			// Header2
			// 
			this.Header2.Text = "Dose";
			this.Header2.Width = 95;
			// 
			// Header3
			// 
			this.Header3.Text = "Duration";
			this.Header3.Width = 95;
			// 
			// PharmPSEdit
			// 
			this.PharmPSEdit.Location = new System.Drawing.Point(200, 220);
			this.PharmPSEdit.Name = "PharmPSEdit";
			this.PharmPSEdit.Size = new System.Drawing.Size(48, 23);
			this.PharmPSEdit.TabIndex = 7;
			this.PharmPSEdit.Text = "Edit";
			this.PharmPSEdit.Click += new System.EventHandler(this.PharmPSEdit_Click);
			// 
			// PharmacologicalProtocolSettingsGroup
			// 
			this.Controls.Add(this.groupBox5);
			this.Name = "PharmacologicalProtocolSettingsGroup";
			this.Size = new System.Drawing.Size(320, 304);
			this.groupBox5.ResumeLayout(false);
			this.groupBox5.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// With no stages, only one insert button is shown and it takes the "Insert" resource text,
		/// since there is no row to be above or below. Once stages exist, Insert Below appears and
		/// the other button is relabelled "InsertAbove".
		/// </summary>
		private void RefreshProtocolButtons()
		{
			bool bEnable = false;

			if (ProtocolSettings.Stages.Count > 0)
				bEnable = true;
			PharmPSInsertBelow.Visible = bEnable;

			if (bEnable)
				PharmPSInsertAbove.Text = GenFunc.LoadString("InsertAbove");
			else
				PharmPSInsertAbove.Text = GenFunc.LoadString("Insert");

			PharmPSMedication.ReadOnly = PharmPSDosageUnit.ReadOnly = ProtocolSettings.IsDefault;

			PharmPSInsertAbove.Enabled = PharmPSInsertBelow.Enabled = PharmPSEdit.Enabled = PharmPSDelete.Enabled = !ProtocolSettings.IsDefault;
		}

		/// <summary>
		/// Both insert buttons share this handler, and sender tells which was clicked. The new
		/// stage copies the selected stage's dose and duration, or starts at dose 0 for 3 minutes
		/// when nothing is selected. Example: with row index 2 selected, Insert Below gives index
		/// 3, shown as stage "4", while Insert Above gives index 2, shown as stage "3".
		/// </summary>
		private void PharmPSInsert_Click(object sender, System.EventArgs e)
		{
			// This check is for an exactly empty box, with no Trim, and the unit text is passed on
			// to the dialog.
			if (PharmPSDosageUnit.Text == string.Empty)
			{
				GenFunc.ShowErrorMessage("DosageUnitBlankErr");
				PharmPSDosageUnit.Focus();
				return;
			}

			bool bInsertItemAbove = false;
			if (sender == PharmPSInsertAbove)
				bInsertItemAbove = true;

			PharmacologicalStage st = new PharmacologicalStage(0.0, new TimeSpan(0, 3, 0));
			int iCurIndex = 0;

			if (PharmStageListView.SelectedItems.Count > 0)
			{
				iCurIndex = PharmStageListView.SelectedIndices[0];
				PharmacologicalStage curStage = (PharmacologicalStage) ProtocolSettings.Stages[iCurIndex];
				st.Dose = curStage.Dose;
				st.Duration = curStage.Duration;
			}

			int iNewStageIndex = iCurIndex;
			if (bInsertItemAbove == false)
				iNewStageIndex = iCurIndex + 1;

			string strStage = (iNewStageIndex + 1).ToString();
			PharmacologicalStageDlg dlg = new PharmacologicalStageDlg(st, strStage, PharmPSDosageUnit.Text);
			// The stage is inserted only on OK; on cancel, Stages is left untouched.
			if (dlg.ShowDialog(this) == DialogResult.OK)
			{
				ProtocolSettings.Stages.Insert(iNewStageIndex, st);
				// Buttons are refreshed here because a first insert into an empty list must reveal
				// Insert Below.
				RefreshProtocolButtons();
				LoadProtocolStageListView();
				// The reload selected row 0, so the new row is reselected and scrolled into view.
				PharmStageListView.Items[iNewStageIndex].Selected = true;
				PharmStageListView.EnsureVisible(iNewStageIndex);
				SettingsChanged = true;
			}
		}

		private void PharmPSEdit_Click(object sender, System.EventArgs e)
		{
			if (PharmStageListView.SelectedItems.Count <= 0)
				return;

			if (PharmPSDosageUnit.Text == string.Empty)
			{
				GenFunc.ShowErrorMessage("DosageUnitBlankErr");
				PharmPSDosageUnit.Focus();
				return;
			}

			int iCurIndex = PharmStageListView.SelectedIndices[0];
			PharmacologicalStage st = (PharmacologicalStage) ProtocolSettings.Stages[iCurIndex];
			
			string strStage = (iCurIndex + 1).ToString();
			// The dialog edits a clone, so a cancelled dialog leaves the stored stage as it was;
			// on OK, only dose and duration are copied back.
			PharmacologicalStage tmpStage = (PharmacologicalStage) GenFunc.Clone(st);
			PharmacologicalStageDlg dlg = new PharmacologicalStageDlg(tmpStage, strStage, PharmPSDosageUnit.Text);
			if (dlg.ShowDialog(this) == DialogResult.OK)
			{
				st.Dose = tmpStage.Dose;
				st.Duration = tmpStage.Duration;

				LoadProtocolStageListView();
				PharmStageListView.Items[iCurIndex].Selected = true;
				PharmStageListView.EnsureVisible(iCurIndex);
				SettingsChanged = true;
			}
		}

		private void PharmPSDelete_Click(object sender, System.EventArgs e)
		{
			if (PharmStageListView.SelectedItems.Count <= 0)
				return;

			int iCurIndex = PharmStageListView.SelectedIndices[0];
			PharmacologicalStage st = (PharmacologicalStage) ProtocolSettings.Stages[iCurIndex];

			ProtocolSettings.Stages.Remove(st);
			LoadProtocolStageListView();

			// After deleting the last row, iCurIndex equals the new count, so nothing is
			// reselected and the reload's selection of row 0 stands. Example: with 5 rows,
			// deleting index 4 leaves 4 rows, and 4 < 4 fails.
			if (iCurIndex < PharmStageListView.Items.Count)
			{
				PharmStageListView.Items[iCurIndex].Selected = true;
				PharmStageListView.EnsureVisible(iCurIndex);
			}
			// Buttons need refreshing only when the list becomes empty, to hide Insert Below and
			// relabel the insert button.
			if (PharmStageListView.Items.Count == 0)
				RefreshProtocolButtons();

			SettingsChanged = true;
		}

		private void PharmStageListView_DoubleClick(object sender, System.EventArgs e)
		{
			// Double-click edits only when the Edit button is enabled, so a default protocol
			// cannot be edited this way either.
			if (PharmPSEdit.Enabled == true)
				PharmPSEdit_Click(sender, e);
		}
	}
}
