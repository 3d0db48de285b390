using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Edits one pre-exercise stage: its name, whether a rhythm strip is printed and a blood
	/// pressure is asked for, and the prompt shown to the user. The name must be given and must
	/// not be one of the other stages' names; the stage is written only on a valid OK.
	/// </summary>
	internal class PreExerciseStageForm : System.Windows.Forms.Form
	{
		private PreExerciseStage m_Stage;
		private Stack m_StageNames;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.TextBox StageName;
		private System.Windows.Forms.CheckBox PrintRhythm;
		private System.Windows.Forms.CheckBox PromptBP;
		private System.Windows.Forms.TextBox UserPrompt;
		private System.Windows.Forms.Button OK;
		private System.Windows.Forms.Button Cancel;

		public PreExerciseStageForm(Stack stageNames, PreExerciseStage stage)
		{
			InitializeComponent();
			m_StageNames = stageNames;
			m_Stage = stage;
			StageName.Text = m_Stage.strStageName;
			PrintRhythm.Checked = m_Stage.PrintRhythm;
			PromptBP.Checked = m_Stage.PromptBP;
			UserPrompt.Text = m_Stage.strUserPrompt;
		}

		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.StageName = new System.Windows.Forms.TextBox();
			this.PrintRhythm = new System.Windows.Forms.CheckBox();
			this.PromptBP = new System.Windows.Forms.CheckBox();
			this.UserPrompt = new System.Windows.Forms.TextBox();
			this.OK = new System.Windows.Forms.Button();
			this.Cancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// label1
			this.label1.Location = new System.Drawing.Point(16, 16);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(80, 16);
			this.label1.Text = "Stage name";
			// StageName
			this.StageName.Location = new System.Drawing.Point(104, 16);
			this.StageName.Name = "StageName";
			this.StageName.Size = new System.Drawing.Size(200, 20);
			this.StageName.TabIndex = 1;
			// PrintRhythm
			this.PrintRhythm.Location = new System.Drawing.Point(104, 44);
			this.PrintRhythm.Name = "PrintRhythm";
			this.PrintRhythm.Size = new System.Drawing.Size(200, 20);
			this.PrintRhythm.TabIndex = 2;
			this.PrintRhythm.Text = "Print rhythm strip";
			// PromptBP
			this.PromptBP.Location = new System.Drawing.Point(104, 68);
			this.PromptBP.Name = "PromptBP";
			this.PromptBP.Size = new System.Drawing.Size(200, 20);
			this.PromptBP.TabIndex = 3;
			this.PromptBP.Text = "Prompt for BP";
			// label2
			this.label2.Location = new System.Drawing.Point(16, 96);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(80, 16);
			this.label2.Text = "User prompt";
			// UserPrompt
			this.UserPrompt.Location = new System.Drawing.Point(104, 96);
			this.UserPrompt.Name = "UserPrompt";
			this.UserPrompt.Size = new System.Drawing.Size(200, 20);
			this.UserPrompt.TabIndex = 4;
			// OK
			this.OK.Location = new System.Drawing.Point(136, 132);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(80, 24);
			this.OK.TabIndex = 5;
			this.OK.Text = "OK";
			this.OK.Click += new System.EventHandler(this.OK_Click);
			// Cancel
			this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Cancel.Location = new System.Drawing.Point(224, 132);
			this.Cancel.Name = "Cancel";
			this.Cancel.Size = new System.Drawing.Size(80, 24);
			this.Cancel.TabIndex = 6;
			this.Cancel.Text = "Cancel";
			// PreExerciseStageForm
			this.AcceptButton = this.OK;
			this.CancelButton = this.Cancel;
			this.ClientSize = new System.Drawing.Size(320, 168);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.StageName);
			this.Controls.Add(this.PrintRhythm);
			this.Controls.Add(this.PromptBP);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.UserPrompt);
			this.Controls.Add(this.OK);
			this.Controls.Add(this.Cancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "PreExerciseStageForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Pre-Exercise Stage";
			this.ResumeLayout(false);
		}

		private void OK_Click(object sender, System.EventArgs e)
		{
			string strName = StageName.Text.Trim();
			if (strName.Length == 0)
			{
				GenFunc.ShowErrorMessage("EnterPreExStageName");
				StageName.Focus();
				return;
			}
			// The stage keeps its own name; another stage's name may not be taken.
			if (strName != m_Stage.strStageName && m_StageNames.Contains(strName))
			{
				GenFunc.ShowErrorMessage("PreExStageNameInUse");
				StageName.SelectAll();
				StageName.Focus();
				return;
			}

			m_Stage.strStageName = strName;
			m_Stage.PrintRhythm = PrintRhythm.Checked;
			m_Stage.PromptBP = PromptBP.Checked;
			m_Stage.strUserPrompt = UserPrompt.Text;

			this.DialogResult = DialogResult.OK;
			this.Close();
		}
	}
}
