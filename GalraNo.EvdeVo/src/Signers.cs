using System.Collections;
using System.Windows.Forms;

namespace GalraNo
{
	/// <summary>
	/// Asks who is signing: the names handed to AddSigners are listed, and the one chosen when OK is
	/// pressed (or a name typed in) is left in Signer. Cancel leaves Signer null.
	/// </summary>
	public class Signers : Form
	{
		private ComboBox m_cboSigner;

		public string Signer { get; private set; }

		public Signers()
		{
			Text = "Select Signer";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new System.Drawing.Size(300, 80);
			m_cboSigner = new ComboBox { Left = 10, Top = 10, Width = 280 };
			var ok = new Button { Text = "OK", Left = 130, Top = 45, DialogResult = DialogResult.OK };
			var cancel = new Button { Text = "Cancel", Left = 215, Top = 45, DialogResult = DialogResult.Cancel };
			ok.Click += delegate { Signer = m_cboSigner.Text.Trim(); };
			Controls.Add(m_cboSigner);
			Controls.Add(ok);
			Controls.Add(cancel);
			AcceptButton = ok;
			CancelButton = cancel;
		}

		public void AddSigners(ArrayList signers)
		{
			foreach (object signer in signers)
			{
				m_cboSigner.Items.Add(signer.ToString());
			}
			if (m_cboSigner.Items.Count > 0)
			{
				m_cboSigner.SelectedIndex = 0;
			}
		}
	}
}
