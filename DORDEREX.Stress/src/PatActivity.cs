/*
 * Shows a dialog where the user picks one of thirteen activity levels, stores the choice as an
 * integer from 1 to 13 in m_MBQ, and shows the questionnaire, predicted and target METS that
 * follow from it. The caller supplies the starting value, the stress configuration, the patient's
 * age and whether to hide Back. On load the matching radio button is preselected and the read-only
 * boxes are filled. Next closes the dialog with OK and Back closes it with Cancel, after which the
 * caller can read MetsByQuestionnaire.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Diagnostics;
using Microsoft.Win32;

namespace DORDEREX.Stress
{
	///
	/// Summary description for PatActivity.
	///
	internal class PatActivity : System.Windows.Forms.Form
	{
		private StressConfig m_StressConfig = null;
		private int m_AgeInYears;
		private bool m_HideBackButton;
		/// <summary>
		/// -1 means nothing has been chosen yet; UpdateDisplays checks for exactly this value to
		/// blank the boxes and disable Next.
		/// </summary>
		private int m_MBQ = -1; //mets by questionaire
		
		private System.Windows.Forms.Button Next;
		private System.Windows.Forms.Button Back;
		private System.Windows.Forms.TextBox QuestionnaireMets;
		private System.Windows.Forms.TextBox PredictedMets;
		private System.Windows.Forms.TextBox TargetMets;
		private System.Windows.Forms.Label InstructionsLabel;
		private System.Windows.Forms.Label QuestMetsLabel;
		private System.Windows.Forms.Label PredMetsLabel;
		private System.Windows.Forms.Label TargetMetsLabel;
		private System.Windows.Forms.RadioButton Radio1;
		private System.Windows.Forms.GroupBox ActivityGroup;
		private System.Windows.Forms.RadioButton Radio2;
		private System.Windows.Forms.RadioButton Radio3;
		private System.Windows.Forms.RadioButton Radio4;
		private System.Windows.Forms.RadioButton Radio5;
		private System.Windows.Forms.RadioButton Radio6;
		private System.Windows.Forms.RadioButton Radio7;
		private System.Windows.Forms.RadioButton Radio8;
		private System.Windows.Forms.RadioButton Radio9;
		private System.Windows.Forms.RadioButton Radio10;
		private System.Windows.Forms.RadioButton Radio11;
		private System.Windows.Forms.RadioButton Radio12;
		private System.Windows.Forms.RadioButton Radio13;

		///
		/// Required designer variable.
		///
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// The arguments are only stored here; they are not used until the Load event runs
		/// InitSelections and UpdateDisplays.
		/// </summary>
		public PatActivity(int MBQ, StressConfig Config, int AgeInYears, bool HideBackButton)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			m_MBQ = MBQ;
			m_StressConfig = Config;
			m_AgeInYears = AgeInYears;
			m_HideBackButton = HideBackButton;
		}

		///
		/// Clean up any resources being used.
		///
		protected override void Dispose(bool disposing)
		{
			if( disposing ) {
				if( components != null )
					components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code
		///
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		///
		private void InitializeComponent()
		{
			this.Next = new System.Windows.Forms.Button();
			this.Back = new System.Windows.Forms.Button();
			this.QuestMetsLabel = new System.Windows.Forms.Label();
			this.QuestionnaireMets = new System.Windows.Forms.TextBox();
			this.PredMetsLabel = new System.Windows.Forms.Label();
			this.PredictedMets = new System.Windows.Forms.TextBox();
			this.TargetMetsLabel = new System.Windows.Forms.Label();
			this.TargetMets = new System.Windows.Forms.TextBox();
			this.InstructionsLabel = new System.Windows.Forms.Label();
			this.Radio1 = new System.Windows.Forms.RadioButton();
			this.ActivityGroup = new System.Windows.Forms.GroupBox();
			this.Radio13 = new System.Windows.Forms.RadioButton();
			this.Radio12 = new System.Windows.Forms.RadioButton();
			this.Radio11 = new System.Windows.Forms.RadioButton();
			this.Radio10 = new System.Windows.Forms.RadioButton();
			this.Radio9 = new System.Windows.Forms.RadioButton();
			this.Radio8 = new System.Windows.Forms.RadioButton();
			this.Radio7 = new System.Windows.Forms.RadioButton();
			this.Radio6 = new System.Windows.Forms.RadioButton();
			this.Radio5 = new System.Windows.Forms.RadioButton();
			this.Radio4 = new System.Windows.Forms.RadioButton();
			this.Radio3 = new System.Windows.Forms.RadioButton();
			this.Radio2 = new System.Windows.Forms.RadioButton();
			this.ActivityGroup.SuspendLayout();
			this.SuspendLayout();
			//
			// Next
			//
			this.Next.Location = new System.Drawing.Point(324, 496);
			this.Next.Name = "Next";
			this.Next.Size = new System.Drawing.Size(75, 23);
			this.Next.TabIndex = 12;
			this.Next.Text = "&Next >>";
			this.Next.Click += new System.EventHandler(this.Next_Click);
			//
			// Back
			//
			this.Back.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Back.Location = new System.Drawing.Point(212, 496);
			this.Back.Name = "Back";
			this.Back.Size = new System.Drawing.Size(75, 23);
			this.Back.TabIndex = 11;
			this.Back.Text = "<< &Back";
			this.Back.Click += new System.EventHandler(this.Back_Click);
			//
			// QuestMetsLabel
			//
			this.QuestMetsLabel.Location = new System.Drawing.Point(16, 424);
			this.QuestMetsLabel.Name = "QuestMetsLabel";
			this.QuestMetsLabel.Size = new System.Drawing.Size(120, 16);
			this.QuestMetsLabel.TabIndex = 14;
			this.QuestMetsLabel.Text = "Questionnaire METS";
			//
			// QuestionnaireMets
			//
			this.QuestionnaireMets.Location = new System.Drawing.Point(144, 424);
			this.QuestionnaireMets.Name = "QuestionnaireMets";
			this.QuestionnaireMets.ReadOnly = true;
			this.QuestionnaireMets.Size = new System.Drawing.Size(32, 20);
			this.QuestionnaireMets.TabIndex = 15;
			this.QuestionnaireMets.Text = "0";
			//
			// PredMetsLabel
			//
			this.PredMetsLabel.Location = new System.Drawing.Point(216, 424);
			this.PredMetsLabel.Name = "PredMetsLabel";
			this.PredMetsLabel.Size = new System.Drawing.Size(88, 16);
			this.PredMetsLabel.TabIndex = 16;
			this.PredMetsLabel.Text = "Predicted METS";
			//
			// PredictedMets
			//
			this.PredictedMets.Location = new System.Drawing.Point(312, 424);
			this.PredictedMets.Name = "PredictedMets";
			this.PredictedMets.ReadOnly = true;
			this.PredictedMets.Size = new System.Drawing.Size(32, 20);
			this.PredictedMets.TabIndex = 17;
			this.PredictedMets.Text = "0";
			//
			// TargetMetsLabel
			//
			this.TargetMetsLabel.Location = new System.Drawing.Point(400, 424);
			this.TargetMetsLabel.Name = "TargetMetsLabel";
			this.TargetMetsLabel.Size = new System.Drawing.Size(88, 16);
			this.TargetMetsLabel.TabIndex = 18;
			this.TargetMetsLabel.Text = "Target METS";
			//
			// TargetMets
			//
			this.TargetMets.Location = new System.Drawing.Point(488, 424);
			this.TargetMets.Name = "TargetMets";
			this.TargetMets.ReadOnly = true;
			this.TargetMets.Size = new System.Drawing.Size(32, 20);
			this.TargetMets.TabIndex = 19;
			this.TargetMets.Text = "0";
			//
			// InstructionsLabel
			//
			this.InstructionsLabel.Location = new System.Drawing.Point(8, 464);
			this.InstructionsLabel.Name = "InstructionsLabel";
			this.InstructionsLabel.Size = new System.Drawing.Size(596, 20);
			this.InstructionsLabel.TabIndex = 20;
			this.InstructionsLabel.Text = "Select an  item in the list, then click on Next.";
			this.InstructionsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			//
			// Radio1
			//
			this.Radio1.Location = new System.Drawing.Point(12, 28);
			this.Radio1.Name = "Radio1";
			this.Radio1.Size = new System.Drawing.Size(588, 24);
			this.Radio1.TabIndex = 21;
			this.Radio1.Text = "Eating, getting dressed, working at a desk";
			this.Radio1.CheckedChanged += new System.EventHandler(this.Radio1_CheckedChanged);
			//
			// ActivityGroup
			//
			this.ActivityGroup.Controls.Add(this.Radio13);
			this.ActivityGroup.Controls.Add(this.Radio12);
			this.ActivityGroup.Controls.Add(this.Radio11);
			this.ActivityGroup.Controls.Add(this.Radio10);
			this.ActivityGroup.Controls.Add(this.Radio9);
			this.ActivityGroup.Controls.Add(this.Radio8);
			this.ActivityGroup.Controls.Add(this.Radio7);
			this.ActivityGroup.Controls.Add(this.Radio6);
			this.ActivityGroup.Controls.Add(this.Radio5);
			this.ActivityGroup.Controls.Add(this.Radio4);
			this.ActivityGroup.Controls.Add(this.Radio3);
			this.ActivityGroup.Controls.Add(this.Radio2);
			this.ActivityGroup.Controls.Add(this.Radio1);
			this.ActivityGroup.Location = new System.Drawing.Point(4, 8);
			this.ActivityGroup.Name = "ActivityGroup";
			this.ActivityGroup.Size = new System.Drawing.Size(604, 400);
			this.ActivityGroup.TabIndex = 22;
			this.ActivityGroup.TabStop = false;
			this.ActivityGroup.Text = "Activity Level";
			//
			// Radio13
			//
			this.Radio13.Location = new System.Drawing.Point(12, 364);
			this.Radio13.Name = "Radio13";
			this.Radio13.Size = new System.Drawing.Size(588, 24);
			this.Radio13.TabIndex = 33;
			this.Radio13.Text = "Any competitive activity, including those that involve intermittent sprinting. Running competitively, bicycle riding";
			this.Radio13.CheckedChanged += new System.EventHandler(this.Radio13_CheckedChanged);
			//
			// Radio12
			//
			this.Radio12.Location = new System.Drawing.Point(12, 336);
			this.Radio12.Name = "Radio12";
			this.Radio12.Size = new System.Drawing.Size(588, 24);
			this.Radio12.TabIndex = 32;
			this.Radio12.Text = "Running briskly, continuously (level ground, 8 minutes per mile)";
			this.Radio12.CheckedChanged += new System.EventHandler(this.Radio12_CheckedChanged);
			//
			// Radio11
			//
			this.Radio11.Location = new System.Drawing.Point(12, 308);
			this.Radio11.Name = "Radio11";
			this.Radio11.Size = new System.Drawing.Size(588, 24);
			this.Radio11.TabIndex = 31;
			this.Radio11.Text = "Carry a heavy load (ie, a child or firewood) up 2 flights of stairs";
			this.Radio11.CheckedChanged += new System.EventHandler(this.Radio11_CheckedChanged);
			//
			// Radio10
			//
			this.Radio10.Location = new System.Drawing.Point(12, 280);
			this.Radio10.Name = "Radio10";
			this.Radio10.Size = new System.Drawing.Size(588, 24);
			this.Radio10.TabIndex = 30;
			this.Radio10.Text = "Brisk swimming, bicycle up a hill, jog 6 miles per hour";
			this.Radio10.CheckedChanged += new System.EventHandler(this.Radio10_CheckedChanged);
			//
			// Radio9
			//
			this.Radio9.Location = new System.Drawing.Point(12, 252);
			this.Radio9.Name = "Radio9";
			this.Radio9.Size = new System.Drawing.Size(588, 24);
			this.Radio9.TabIndex = 29;
			this.Radio9.Text = "Bicycling at a moderate pace, sawing wood, jumping rope (slowly)";
			this.Radio9.CheckedChanged += new System.EventHandler(this.Radio9_CheckedChanged);
			//
			// Radio8
			//
			this.Radio8.Location = new System.Drawing.Point(12, 224);
			this.Radio8.Name = "Radio8";
			this.Radio8.Size = new System.Drawing.Size(588, 24);
			this.Radio8.TabIndex = 28;
			this.Radio8.Text = "Carrying groceries upstairs, move heavy furniture. Jog slowly on a flat surface, climb stairs quickly";
			this.Radio8.CheckedChanged += new System.EventHandler(this.Radio8_CheckedChanged);
			//
			// Radio7
			//
			this.Radio7.Location = new System.Drawing.Point(12, 196);
			this.Radio7.Name = "Radio7";
			this.Radio7.Size = new System.Drawing.Size(588, 24);
			this.Radio7.TabIndex = 27;
			this.Radio7.Text = "Carrying 60 pounds, perform heavy outdoor work (ie, digging, spading soil, etc). Walking uphill";
			this.Radio7.CheckedChanged += new System.EventHandler(this.Radio7_CheckedChanged);
			//
			// Radio6
			//
			this.Radio6.Location = new System.Drawing.Point(12, 168);
			this.Radio6.Name = "Radio6";
			this.Radio6.Size = new System.Drawing.Size(588, 24);
			this.Radio6.TabIndex = 26;
			this.Radio6.Text = "Play 9 holes of golf carrying you own clubs. Heavy carpentry, mow lawn with a push mower";
			this.Radio6.CheckedChanged += new System.EventHandler(this.Radio6_CheckedChanged);
			//
			// Radio5
			//
			this.Radio5.Location = new System.Drawing.Point(12, 140);
			this.Radio5.Name = "Radio5";
			this.Radio5.Size = new System.Drawing.Size(588, 24);
			this.Radio5.TabIndex = 25;
			this.Radio5.Text = "Walking briskly";
			this.Radio5.CheckedChanged += new System.EventHandler(this.Radio5_CheckedChanged);
			//
			// Radio4
			//
			this.Radio4.Location = new System.Drawing.Point(12, 112);
			this.Radio4.Name = "Radio4";
			this.Radio4.Size = new System.Drawing.Size(588, 24);
			this.Radio4.TabIndex = 24;
			this.Radio4.Text = "Light yard work (ie, raking leaves, weeding, sweeping or pushing a power mower), painting or light carpentry";
			this.Radio4.CheckedChanged += new System.EventHandler(this.Radio4_CheckedChanged);
			//
			// Radio3
			//
			this.Radio3.Location = new System.Drawing.Point(12, 84);
			this.Radio3.Name = "Radio3";
			this.Radio3.Size = new System.Drawing.Size(588, 24);
			this.Radio3.TabIndex = 23;
			this.Radio3.Text = "Walking slowly on a flat surface for 1 or 2 blocks";
			this.Radio3.CheckedChanged += new System.EventHandler(this.Radio3_CheckedChanged);
			//
			// Radio2
			//
			this.Radio2.Location = new System.Drawing.Point(12, 56);
			this.Radio2.Name = "Radio2";
			this.Radio2.Size = new System.Drawing.Size(588, 24);
			this.Radio2.TabIndex = 22;
			this.Radio2.Text = "Taking a shower, shopping, cooking, walking down 8 steps";
			this.Radio2.CheckedChanged += new System.EventHandler(this.Radio2_CheckedChanged);
			//
			// PatActivity
			//
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(616, 533);
			this.ControlBox = false;
			this.Controls.Add(this.ActivityGroup);
			this.Controls.Add(this.InstructionsLabel);
			this.Controls.Add(this.TargetMets);
			this.Controls.Add(this.PredictedMets);
			this.Controls.Add(this.QuestionnaireMets);
			this.Controls.Add(this.TargetMetsLabel);
			this.Controls.Add(this.PredMetsLabel);
			this.Controls.Add(this.QuestMetsLabel);
			this.Controls.Add(this.Next);
			this.Controls.Add(this.Back);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Name = "PatActivity";
			this.ShowInTaskbar = false;
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Patient Activity Questionnaire";
			this.Load += new System.EventHandler(this.PatActivity_Load);
			this.ActivityGroup.ResumeLayout(false);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion

		private void Back_Click(object sender, System.EventArgs e)
		{
			// The designer also gives Back a DialogResult of Cancel, so the button gives the same
			// result either way.
			DialogResult = DialogResult.Cancel;
			Close();
		}

		private void Next_Click(object sender, System.EventArgs e)
		{
			DialogResult = DialogResult.OK;
			Close();
		}

		private void PatActivity_Load(object sender, System.EventArgs e)
		{
			// Checking a radio button in InitSelections raises its CheckedChanged handler, which
			// also calls UpdateDisplays. The explicit call still matters when no radio button gets
			// checked, for example when m_MBQ is -1 or above 13.
			InitSelections();
			UpdateDisplays();

			// This runs after UpdateDisplays and can override it. With m_MBQ set to 0,
			// UpdateDisplays enables Next because 0 is not -1, but this check then disables it
			// again.
			if (m_MBQ > 0)
				Next.Enabled = true;
			else
				Next.Enabled = false;

			if (m_HideBackButton == true)
				Back.Visible = false;
		}

		private void InitSelections()
		{
			if (m_MBQ <= 0) return;
			// A value above 13 reaches the default case, so no button is checked, yet
			// UpdateDisplays still computes METS from that value.
			switch (m_MBQ) {
				case 1:
					Radio1.Checked = true;
					break;
				case 2:
					Radio2.Checked = true;
					break;
				case 3:
					Radio3.Checked = true;
					break;
				case 4:
					Radio4.Checked = true;
					break;
				case 5:
					Radio5.Checked = true;
					break;
				case 6:
					Radio6.Checked = true;
					break;
				case 7:
					Radio7.Checked = true;
					break;
				case 8:
					Radio8.Checked = true;
					break;
				case 9:
					Radio9.Checked = true;
					break;
				case 10:
					Radio10.Checked = true;
					break;
				case 11:
					Radio11.Checked = true;
					break;
				case 12:
					Radio12.Checked = true;
					break;
				case 13:
					Radio13.Checked = true;
					break;
				default:
					break;
			}
		}

		//used for setting the mets by questionnaire to init this box when opened
		public int MetsByQuestionnaire
		{
			// The setter only stores the value; it does not check a radio button or refresh the
			// boxes. Set before the form loads, it decides the preselection.
			get { return m_MBQ;	}
			set { m_MBQ = value; }
		}

		private void UpdateDisplays()
		{
			if (m_MBQ != -1) {
				// Whenever m_MBQ is not -1, this needs m_StressConfig and its SelectedProfile to
				// be non-null.
				HrMetsSettings Options = this.m_StressConfig.SelectedProfile.HrMetsSettings;
				QuestionnaireMets.Text = m_MBQ.ToString();
				int PredictedMetsVal = Options.CalcTargetMetsFromQuestMets(m_AgeInYears, m_MBQ);
				PredictedMets.Text = PredictedMetsVal.ToString();
				// This uses integer arithmetic, so the result is rounded down. For example, a
				// predicted value of 10 at 85 percent gives 850 / 100 = 8.
				int TargetMetsVal = PredictedMetsVal * Options.TargetMetsPercent / 100;
				TargetMets.Text = TargetMetsVal.ToString();
				Next.Enabled = true;
			}
			else {
				QuestionnaireMets.Text = "0";
				PredictedMets.Text = "0";
				TargetMets.Text = "0";
				Next.Enabled = false;
			}
		}

		/// <summary>
		/// CheckedChanged fires both on the button being unchecked and on the one being checked.
		/// Only the newly checked button updates m_MBQ, so each click gives a single refresh.
		/// </summary>
		private void Radio1_CheckedChanged(object sender, System.EventArgs e)
		{
			if (Radio1.Checked == true) {
				m_MBQ = 1;
				UpdateDisplays();
			}
		}

		private void Radio2_CheckedChanged(object sender, System.EventArgs e)
		{
			if (Radio2.Checked == true) {
				m_MBQ = 2;
				UpdateDisplays();
			}
		}

		private void Radio3_CheckedChanged(object sender, System.EventArgs e)
		{
			if (Radio3.Checked == true) {
				m_MBQ = 3;
				UpdateDisplays();
			}
		}

		private void Radio4_CheckedChanged(object sender, System.EventArgs e)
		{
			if (Radio4.Checked == true) {
				m_MBQ = 4;
				UpdateDisplays();
			}
		}

		private void Radio5_CheckedChanged(object sender, System.EventArgs e)
		{
			if (Radio5.Checked == true) {
				m_MBQ = 5;
				UpdateDisplays();
			}
		}

		private void Radio6_CheckedChanged(object sender, System.EventArgs e)
		{
			if (Radio6.Checked == true) {
				m_MBQ = 6;
				UpdateDisplays();
			}
		}

		private void Radio7_CheckedChanged(object sender, System.EventArgs e)
		{
			if (Radio7.Checked == true) {
				m_MBQ = 7;
				UpdateDisplays();
			}
		}

		private void Radio8_CheckedChanged(object sender, System.EventArgs e)
		{
			if (Radio8.Checked == true) {
				m_MBQ = 8;
				UpdateDisplays();
			}
		}

		private void Radio9_CheckedChanged(object sender, System.EventArgs e)
		{
			if (Radio9.Checked == true) {
				m_MBQ = 9;
				UpdateDisplays();
			}
		}

		private void Radio10_CheckedChanged(object sender, System.EventArgs e)
		{
			if (Radio10.Checked == true) {
				m_MBQ = 10;
				UpdateDisplays();
			}
		}

		private void Radio11_CheckedChanged(object sender, System.EventArgs e)
		{
			if (Radio11.Checked == true) {
				m_MBQ = 11;
				UpdateDisplays();
			}
		}

		private void Radio12_CheckedChanged(object sender, System.EventArgs e)
		{
			if (Radio12.Checked == true) {
				m_MBQ = 12;
				UpdateDisplays();
			}
		}

		/// <summary>
		/// Each handler stores its own number from 1 to 13, the same numbering InitSelections uses
		/// to pick a button.
		/// </summary>
		private void Radio13_CheckedChanged(object sender, System.EventArgs e)
		{
			if (Radio13.Checked == true)
			{
				m_MBQ = 13;
				UpdateDisplays();
			}
		}

	}

}
