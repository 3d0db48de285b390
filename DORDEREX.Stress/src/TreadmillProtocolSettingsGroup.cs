/*
 * Shows a treadmill protocol as a list of stages with speed, grade and duration, and lets the user
 * insert, edit and delete stages. The button handlers change ProtocolSettings.Stages directly,
 * reload the list and set SettingsChanged. UpdateData(false) fills the controls from
 * ProtocolSettings, while UpdateData(true) rejects a protocol with no stages and writes the ramp
 * flag back. Speeds are kept in mph and converted to km/h only for display when UsingMetric is
 * set.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Summary description for TreadmillProtocolSettingsGroup.
	/// </summary>
	internal class TreadmillProtocolSettingsGroup : ProtocolSettingsGroup
	{
		private System.Windows.Forms.CheckBox ProtocolRampCheckBox;
		private System.Windows.Forms.Button ProtocolStageInsertBelow;
		private System.Windows.Forms.Button ProtocolStageInsertAbove;
		private System.Windows.Forms.Button ProtocolStageDelete;
		private System.Windows.Forms.ListView ProtocolSettingsListView;
		private System.Windows.Forms.ColumnHeader Header1;
		private System.Windows.Forms.ColumnHeader Header2;
		private System.Windows.Forms.ColumnHeader Header3;
		private System.Windows.Forms.ColumnHeader Header4;
		private System.Windows.Forms.Button ProtocolStageEdit;
		private System.Windows.Forms.GroupBox groupBox1;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public TreadmillProtocolSettingsGroup(bool bUsingMetric)
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			String Col2Head = GenFunc.LoadString("ColumnHeaderMPH");
			if (bUsingMetric)
			{
				Col2Head = GenFunc.LoadString("ColumnHeaderKPH");
			}
			// Column 1 is the speed column; only its header changes for metric display.
			ProtocolSettingsListView.Columns[1].Text = Col2Head;

			UsingMetric = bUsingMetric;

			// ProtocolSettings is still null here, so this call returns false and leaves the
			// designer rows in place; the list is filled only when ProtocolSettings is assigned
			// and UpdateData(false) is called again.
			UpdateData(false);

		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if (disposing)
			{
				if (components != null) 
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.ProtocolRampCheckBox = new System.Windows.Forms.CheckBox();
			this.ProtocolSettingsListView = new System.Windows.Forms.ListView();
			this.Header1 = new System.Windows.Forms.ColumnHeader();
			this.Header2 = new System.Windows.Forms.ColumnHeader();
			this.Header3 = new System.Windows.Forms.ColumnHeader();
			this.Header4 = new System.Windows.Forms.ColumnHeader();
			this.ProtocolStageDelete = new System.Windows.Forms.Button();
			this.ProtocolStageEdit = new System.Windows.Forms.Button();
			this.ProtocolStageInsertBelow = new System.Windows.Forms.Button();
			this.ProtocolStageInsertAbove = new System.Windows.Forms.Button();
			this.groupBox1 = new System.Windows.Forms.GroupBox();

			this.SuspendLayout();
			// 
			// ProtocolRampCheckBox
			// 
			ProtocolRampCheckBox.Location = new System.Drawing.Point(8,252);
			ProtocolRampCheckBox.Name = "ProtocolRampCheckBox";
			ProtocolRampCheckBox.Size = new System.Drawing.Size(128, 24);
			ProtocolRampCheckBox.TabIndex = 6;
			ProtocolRampCheckBox.Text = "Ramp This Protocol";
			ProtocolRampCheckBox.CheckedChanged += new System.EventHandler(this.ProtocolRampCheckBox_CheckedChanged);
			// 
			// ProtocolStageInsertBelow
			// 
			this.ProtocolStageInsertBelow.Location = new System.Drawing.Point(88, 216);
			this.ProtocolStageInsertBelow.Name = "ProtocolStageInsertBelow";
			this.ProtocolStageInsertBelow.Size = new System.Drawing.Size(76, 23);
			this.ProtocolStageInsertBelow.TabIndex = 3;
			this.ProtocolStageInsertBelow.Text = "Insert Below";
			this.ProtocolStageInsertBelow.Click += new System.EventHandler(this.ProtocolStageInsert_Click);
			// 
			// ProtocolStageInsertAbove
			// 
			this.ProtocolStageInsertAbove.Location = new System.Drawing.Point(8, 216);
			this.ProtocolStageInsertAbove.Name = "ProtocolStageInsertAbove";
			this.ProtocolStageInsertAbove.Size = new System.Drawing.Size(76, 23);
			this.ProtocolStageInsertAbove.TabIndex = 2;
			this.ProtocolStageInsertAbove.Text = "Insert Above";
			this.ProtocolStageInsertAbove.Click += new System.EventHandler(this.ProtocolStageInsert_Click);
			// 
			// ProtocolStageDelete
			// 
			this.ProtocolStageDelete.Location = new System.Drawing.Point(240, 216);
			this.ProtocolStageDelete.Name = "ProtocolStageDelete";
			this.ProtocolStageDelete.Size = new System.Drawing.Size(60, 23);
			this.ProtocolStageDelete.TabIndex = 5;
			this.ProtocolStageDelete.Text = "Delete";
			this.ProtocolStageDelete.Click += new System.EventHandler(this.ProtocolStageDelete_Click);
			// 
			// ProtocolSettingsListView
			// 
			this.ProtocolSettingsListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
																									   this.Header1,
																									   this.Header2,
																									   this.Header3,
																									   this.Header4});
			this.ProtocolSettingsListView.FullRowSelect = true;
			this.ProtocolSettingsListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
			this.ProtocolSettingsListView.HideSelection = false;
			this.ProtocolSettingsListView.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
																									  new System.Windows.Forms.ListViewItem(new string[] {
																																							 "1",
																																							 "1.7",
																																							 "10",
																																							 "03:00"}, -1),
																									  new System.Windows.Forms.ListViewItem(new string[] {
																																							 "2",
																																							 "2.5",
																																							 "12",
																																							 "03:00"}, -1),
																									  new System.Windows.Forms.ListViewItem(new string[] {
																																							 "3",
																																							 "3.4",
																																							 "14",
																																							 "03:00"}, -1),
																									  new System.Windows.Forms.ListViewItem(new string[] {
																																							 "4",
																																							 "4.2",
																																							 "16",
																																							 "03:00"}, -1),
																									  new System.Windows.Forms.ListViewItem(new string[] {
																																							 "5",
																																							 "5.0",
																																							 "18",
																																							 "03:00"}, -1)});
			
			this.ProtocolSettingsListView.Location = new System.Drawing.Point(8, 20);
			this.ProtocolSettingsListView.MultiSelect = false;
			this.ProtocolSettingsListView.Name = "ProtocolSettingsListView";
			this.ProtocolSettingsListView.Size = new System.Drawing.Size(296, 180);
			this.ProtocolSettingsListView.TabIndex = 1;
			this.ProtocolSettingsListView.UseCompatibleStateImageBehavior = false;
			this.ProtocolSettingsListView.View = System.Windows.Forms.View.Details;
			this.ProtocolSettingsListView.DoubleClick += new System.EventHandler(this.ProtocolSettingsListView_DoubleClick);
			// 
			// Header1
			// 
			this.Header1.Text = "Stage";
			this.Header1.Width = 70;
			// 
			// Header2
			// 
			this.Header2.Text = "MPH";
			this.Header2.Width = 70;
			// 
			// Header3
			// 
			this.Header3.Text = "% Grade";
			this.Header3.Width = 70;
			// 
			// Header4
			// 
			this.Header4.Text = "Duration";
			this.Header4.Width = 70;
			// 
			// ProtocolStageEdit
			// 
			this.ProtocolStageEdit.Location = new System.Drawing.Point(176, 216);
			this.ProtocolStageEdit.Name = "ProtocolStageEdit";
			this.ProtocolStageEdit.Size = new System.Drawing.Size(60, 23);
			this.ProtocolStageEdit.TabIndex = 4;
			this.ProtocolStageEdit.Text = "Edit";
			this.ProtocolStageEdit.Click += new System.EventHandler(this.ProtocolStageEdit_Click);
			// 
			// groupBox1
			// 
			this.groupBox1.Location = new System.Drawing.Point(0,0);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(312, 292);
			this.groupBox1.TabIndex = 0;
			this.groupBox1.Text = "Protocol Settings";
			this.groupBox1.TabStop = false;
			// 
			// TreadmillProtocolSettingsGroup
			// 
			this.Controls.Add(this.ProtocolRampCheckBox);
			this.Controls.Add(this.ProtocolStageInsertBelow);
			this.Controls.Add(this.ProtocolStageInsertAbove);
			this.Controls.Add(this.ProtocolStageDelete);
			this.Controls.Add(this.ProtocolSettingsListView);
			this.Controls.Add(this.ProtocolStageEdit);
			this.Controls.Add(this.groupBox1);
			
			this.Name = "TreadmillProtocolSettingsGroup";
			this.Size = new System.Drawing.Size(320, 296);
			this.ResumeLayout(false);

		}

		public override bool UpdateData(bool bSaveAndValidate)
		{
			// Both directions need settings, so a null ProtocolSettings returns false without
			// touching the controls.
			if (ProtocolSettings == null)
				return false;			// Error condition

			if (bSaveAndValidate)
			{
				if (ProtocolSettings.Stages.Count <= 0)
				{
					GenFunc.ShowErrorMessage("ProtocolNoStageErr");
					return false;
				}

				ProtocolSettings.RampThisProtocol = ProtocolRampCheckBox.Checked;

			}
			else
			{
				RefreshProtocolButtons();
				LoadProtocolSettingsListView();

				ProtocolRampCheckBox.Checked = ProtocolSettings.RampThisProtocol;
			}
			return true;
		}

		private void RefreshProtocolButtons()
		{
			bool HasStages = false;
			
			if (ProtocolSettings.Stages.Count > 0)
				HasStages = true;

			ProtocolStageInsertBelow.Visible = HasStages;

			if (HasStages)
			{
				ProtocolStageInsertAbove.Text = 
					GenFunc.LoadString("InsertAbove");
			}
			else
			{
				ProtocolStageInsertAbove.Text =
					GenFunc.LoadString("Insert");
			}

			// The chained assignment enables all four buttons and the ramp check box only when the
			// protocol is not a default one.
			ProtocolStageInsertAbove.Enabled =
			ProtocolStageInsertBelow.Enabled =
			ProtocolStageEdit.Enabled =
			ProtocolStageDelete.Enabled =

			ProtocolRampCheckBox.Enabled = !ProtocolSettings.IsDefault;
		}

		private void LoadProtocolSettingsListView()
		{
			ProtocolSettingsListView.Items.Clear();
			ProtocolSettingsListView.BeginUpdate();

			// Stage numbers shown are 1-based, while Stages is indexed from 0.
			for (int i = 1; i <= ProtocolSettings.Stages.Count; i++)
			{
				ListViewItem Item = new ListViewItem();

				Item.Text = i.ToString();

				TreadmillStage Stage = ProtocolSettings.Stages[i-1] as TreadmillStage;

				double Speed = Stage.SpeedInMph;
				if (UsingMetric)
				{
					// We only convert things for display
					Speed = GenFunc.MphToKph(Stage.SpeedInMph);
				}

				TimeSpan Duration = Stage.Duration;

				Item.SubItems.Add(Speed.ToString("#0.0"));
				Item.SubItems.Add(Stage.Grade.ToString("#0.0"));
				Item.SubItems.Add(GenFunc.ToStringStageTimeMMSS(Duration));

				ProtocolSettingsListView.Items.Add(Item);
			}

			ProtocolSettingsListView.EndUpdate();

			// Selecting the first row gives the Insert, Edit and Delete buttons a target after
			// every reload.
			if (ProtocolSettingsListView.Items.Count > 0)
				ProtocolSettingsListView.Items[0].Selected = true;
		}


		private void ProtocolStageInsert_Click(object sender, System.EventArgs e)
		{
			bool Above = false;
			if (sender == ProtocolStageInsertAbove)
			{
				Above = true;
			}

			// A new stage starts at zero speed and grade with three minutes, and takes the
			// selected stage's duration when one is selected.
			TreadmillStage Stage = new TreadmillStage(0, 0, 
				new TimeSpan(0, 3, 0));

			int IndexBase = 0;
			if (ProtocolSettingsListView.SelectedItems.Count > 0)
			{
				IndexBase = ProtocolSettingsListView.SelectedIndices[0];
				TreadmillStage OldStage = (TreadmillStage)ProtocolSettings.Stages[IndexBase];

				// This just set the default for the duration.
				Stage.Duration = OldStage.Duration;
			}
			
			int IndexInsert = IndexBase;

			if (!Above)
			{
				// Insert Below goes one past the selection; with row index 1 selected the new
				// stage goes to index 2 and the dialog title is "3".
				IndexInsert = IndexBase + 1;
			}

			String Title = (IndexInsert + 1).ToString();

			TreadmillStageDlg StageDlg = 
				new TreadmillStageDlg(Stage, Title, UsingMetric);

			if (StageDlg.ShowDialog(this) == DialogResult.OK)
			{
				// The stage object given to the dialog is the one inserted, and only when the
				// dialog returns OK.
				ProtocolSettings.Stages.Insert(IndexInsert, Stage);
	
				RefreshProtocolButtons();
				LoadProtocolSettingsListView();

				ProtocolSettingsListView.Items[IndexInsert].Selected = true;
				ProtocolSettingsListView.EnsureVisible(IndexInsert);

				SettingsChanged = true;
			}
		}

		private void ProtocolStageEdit_Click(object sender, System.EventArgs e)
		{
			if (ProtocolSettingsListView.SelectedItems.Count <= 0)
				return;

			int TheIndex = ProtocolSettingsListView.SelectedIndices[0];
			TreadmillStage OldStage = (TreadmillStage)ProtocolSettings.Stages[TheIndex];

			// Create a copy in case they cancel out of dialog
			String Title = (TheIndex + 1).ToString();
			
			// The dialog edits a clone, so cancelling leaves the stored stage unchanged.
			TreadmillStage TheStage = 
				(TreadmillStage)GenFunc.Clone(OldStage);

			TreadmillStageDlg StageDlg = 
				new TreadmillStageDlg(TheStage, Title, UsingMetric);

			if (StageDlg.ShowDialog(this) == DialogResult.OK)
			{
				// Copying fields back keeps the same stage object in Stages instead of replacing
				// it.
				OldStage.Duration = TheStage.Duration;
				OldStage.Grade = TheStage.Grade;
				OldStage.SpeedInMph = TheStage.SpeedInMph;

				LoadProtocolSettingsListView();

				ProtocolSettingsListView.Items[TheIndex].Selected = true;
				ProtocolSettingsListView.EnsureVisible(TheIndex);

				SettingsChanged = true;
			}
		}

		private void ProtocolStageDelete_Click(object sender, System.EventArgs e)
		{
			if (ProtocolSettingsListView.SelectedItems.Count <= 0)
				return;

			int TheIndex = ProtocolSettingsListView.SelectedIndices[0];
			TreadmillStage TheStage = (TreadmillStage)ProtocolSettings.Stages[TheIndex];

			ProtocolSettings.Stages.Remove(TheStage);
			LoadProtocolSettingsListView();

			// The stage after the deleted one moves into its index and gets selected; deleting the
			// last row leaves nothing selected.
			if (TheIndex < ProtocolSettingsListView.Items.Count)
			{
				ProtocolSettingsListView.Items[TheIndex].Selected = true;
				ProtocolSettingsListView.EnsureVisible(TheIndex);
			}

			if (ProtocolSettingsListView.Items.Count == 0)
			{
				// Buttons are refreshed only when the list becomes empty, which hides Insert Below
				// and relabels Insert Above.
				RefreshProtocolButtons();
			}

			SettingsChanged = true;
		}


		private void ProtocolRampCheckBox_CheckedChanged(object sender, System.EventArgs e)
		{
			SettingsChanged = true;
		}

		private void ProtocolSettingsListView_DoubleClick(object sender, System.EventArgs e)
		{
			// Opens the editor only when Edit is enabled, so default protocols cannot be changed
			// by double-clicking.
			if (ProtocolStageEdit.Enabled)
				ProtocolStageEdit_Click(sender, e);
		}
	}
}
