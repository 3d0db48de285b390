using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// Stands in the detail area of a screen while nothing is selected: a header and what to do next.
	/// </summary>
	internal class ocxNothingSelected : UserControl, ISupportInitialize
	{
		private readonly Label m_lblHeader;
		private readonly Label m_lblInstructions;

		public ocxNothingSelected()
		{
			m_lblInstructions = new Label { Dock = DockStyle.Fill, Padding = new Padding(8) };
			m_lblHeader = new Label { Dock = DockStyle.Top, Height = 28, Padding = new Padding(8, 8, 8, 0) };
			m_lblHeader.Font = new Font(Font, FontStyle.Bold);
			Controls.Add(m_lblInstructions);
			Controls.Add(m_lblHeader);
		}

		/// <summary>The header over the instructions.</summary>
		public string HeaderLabel
		{
			get { return m_lblHeader.Text; }
			set { m_lblHeader.Text = value; }
		}

		/// <summary>What the user can do to fill the area.</summary>
		public string InstructionsText
		{
			get { return m_lblInstructions.Text; }
			set { m_lblInstructions.Text = value; }
		}

		/// <summary>Set by the designer; the control keeps it.</summary>
		public Font RestrictedItemsFont { get; set; }

		public void BeginInit() { SuspendLayout(); }

		public void EndInit() { ResumeLayout(false); }
	}
}
