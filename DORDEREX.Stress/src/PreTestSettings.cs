using System;
using System.Collections;
using System.Collections.Specialized;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// The settings asked for before a test starts: the profile, the indication and who
	/// requested, supervises and performs the test. OK writes them to the stress module; Cancel
	/// leaves them and the test does not start.
	/// </summary>
	internal class PreTestSettings : System.Windows.Forms.Form
	{
		private IQmarkStress m_IQmarkStress;
		private System.Windows.Forms.ComboBox ProfileCombo;
		private System.Windows.Forms.TextBox IndicationText;
		private System.Windows.Forms.ComboBox RequestedByCombo;
		private System.Windows.Forms.ComboBox SupervisingCombo;
		private System.Windows.Forms.ComboBox TechnicianCombo;
		private System.Windows.Forms.Button OK;
		private System.Windows.Forms.Button Cancel;

		public PreTestSettings(IQmarkStress iqs)
		{
			m_IQmarkStress = iqs;
			InitializeComponent();

			StressConfig sc = m_IQmarkStress.StressConfig;
			ArrayList names = new ArrayList(sc.StressProfiles.Keys);
			names.Sort();
			foreach (string name in names)
				ProfileCombo.Items.Add(name);
			ProfileCombo.SelectedItem = sc.CurrentProfile;

			IndicationText.Text = m_IQmarkStress.Indication;
			FillCombo(RequestedByCombo, m_IQmarkStress.RequestedByList, m_IQmarkStress.RequestedBy);
			FillCombo(SupervisingCombo, m_IQmarkStress.SupervisingPhysicianList, m_IQmarkStress.SupervisingPhysician);
			FillCombo(TechnicianCombo, m_IQmarkStress.TechnicianList, m_IQmarkStress.TechnicianName);
			bool bEdit = m_IQmarkStress.EnableComboEdit;
			RequestedByCombo.DropDownStyle = SupervisingCombo.DropDownStyle = TechnicianCombo.DropDownStyle =
				bEdit ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
		}

		private static void FillCombo(ComboBox cmb, StringCollection items, string current)
		{
			foreach (string s in items)
				cmb.Items.Add(s);
			if (current != null && current.Length > 0 && !cmb.Items.Contains(current))
				cmb.Items.Insert(0, current);
			cmb.SelectedItem = current;
		}

		private void OK_Click(object sender, System.EventArgs e)
		{
			if (ProfileCombo.SelectedItem == null)
			{
				GenFunc.ShowErrorMessage("SelectProfileFromList");
				ProfileCombo.Focus();
				return;
			}
			m_IQmarkStress.StressConfig.CurrentProfile = (string)ProfileCombo.SelectedItem;
			m_IQmarkStress.Indication = IndicationText.Text;
			m_IQmarkStress.RequestedBy = RequestedByCombo.Text;
			m_IQmarkStress.SupervisingPhysician = SupervisingCombo.Text;
			m_IQmarkStress.TechnicianName = TechnicianCombo.Text;
			this.DialogResult = DialogResult.OK;
			this.Close();
		}

		private System.Windows.Forms.Label NewLabel(string text, int y)
		{
			System.Windows.Forms.Label label = new System.Windows.Forms.Label();
			label.Location = new System.Drawing.Point(16, y);
			label.Size = new System.Drawing.Size(136, 16);
			label.Text = text;
			this.Controls.Add(label);
			return label;
		}

		private System.Windows.Forms.ComboBox NewCombo(string name, int y)
		{
			System.Windows.Forms.ComboBox cmb = new System.Windows.Forms.ComboBox();
			cmb.Location = new System.Drawing.Point(160, y);
			cmb.Name = name;
			cmb.Size = new System.Drawing.Size(240, 21);
			this.Controls.Add(cmb);
			return cmb;
		}

		private void InitializeComponent()
		{
			this.SuspendLayout();
			NewLabel("Profile", 16);
			this.ProfileCombo = NewCombo("ProfileCombo", 16);
			this.ProfileCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			NewLabel("Indication", 44);
			this.IndicationText = new System.Windows.Forms.TextBox();
			this.IndicationText.Location = new System.Drawing.Point(160, 44);
			this.IndicationText.Name = "IndicationText";
			this.IndicationText.Size = new System.Drawing.Size(240, 20);
			this.Controls.Add(this.IndicationText);
			NewLabel("Requested by", 72);
			this.RequestedByCombo = NewCombo("RequestedByCombo", 72);
			NewLabel("Supervising physician", 100);
			this.SupervisingCombo = NewCombo("SupervisingCombo", 100);
			NewLabel("Technician", 128);
			this.TechnicianCombo = NewCombo("TechnicianCombo", 128);
			// OK
			this.OK = new System.Windows.Forms.Button();
			this.OK.Location = new System.Drawing.Point(232, 164);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(80, 24);
			this.OK.Text = "OK";
			this.OK.Click += new System.EventHandler(this.OK_Click);
			// Cancel
			this.Cancel = new System.Windows.Forms.Button();
			this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Cancel.Location = new System.Drawing.Point(320, 164);
			this.Cancel.Name = "Cancel";
			this.Cancel.Size = new System.Drawing.Size(80, 24);
			this.Cancel.Text = "Cancel";
			// PreTestSettings
			this.AcceptButton = this.OK;
			this.CancelButton = this.Cancel;
			this.ClientSize = new System.Drawing.Size(416, 200);
			this.Controls.Add(this.OK);
			this.Controls.Add(this.Cancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "PreTestSettings";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Stress Test";
			this.ResumeLayout(false);
		}
	}
}
