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
		internal readonly Label lblHeader;
		internal readonly Label lblText;

		public ocxNothingSelected()
		{
			lblText = new Label { Dock = DockStyle.Fill, Padding = new Padding(8) };
			lblHeader = new Label { Dock = DockStyle.Top, Height = 28, Padding = new Padding(8, 8, 8, 0) };
			lblHeader.Font = new Font(Font, FontStyle.Bold);
			Controls.Add(lblText);
			Controls.Add(lblHeader);
		}

		/// <summary>The header over the instructions.</summary>
		public string HeaderLabel
		{
			get { return lblHeader.Text; }
			set { lblHeader.Text = value; }
		}

		/// <summary>What the user can do to fill the area.</summary>
		public string InstructionsText
		{
			get { return lblText.Text; }
			set { lblText.Text = value; }
		}

		/// <summary>Set by the designer; the control keeps it.</summary>
		public Font RestrictedItemsFont { get; set; }

		public void BeginInit() { SuspendLayout(); }

		public void EndInit() { ResumeLayout(false); }
	}
}
