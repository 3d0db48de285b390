using System;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Chooses the file type a report is sent as: the stress report file (SDR) or a PDF.
	/// </summary>
	internal class SelectFileTypeForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.RadioButton SDRRadio;
		private System.Windows.Forms.RadioButton PDFRadio;
		private System.Windows.Forms.Button OK;

		public SelectFileTypeForm()
		{
			InitializeComponent();
		}

		/// <summary>
		/// True when the stress report file (SDR) was chosen, false for PDF.
		/// </summary>
		public bool SDRFileSelected
		{
			get
			{
				return SDRRadio.Checked;
			}
		}

		private void InitializeComponent()
		{
			this.SDRRadio = new System.Windows.Forms.RadioButton();
			this.PDFRadio = new System.Windows.Forms.RadioButton();
			this.OK = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// SDRRadio
			this.SDRRadio.Location = new System.Drawing.Point(24, 16);
			this.SDRRadio.Name = "SDRRadio";
			this.SDRRadio.Size = new System.Drawing.Size(200, 20);
			this.SDRRadio.Text = "Stress report file (SDR)";
			// PDFRadio
			this.PDFRadio.Checked = true;
			this.PDFRadio.Location = new System.Drawing.Point(24, 40);
			this.PDFRadio.Name = "PDFRadio";
			this.PDFRadio.Size = new System.Drawing.Size(200, 20);
			this.PDFRadio.Text = "PDF";
			// OK
			this.OK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.OK.Location = new System.Drawing.Point(84, 72);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(80, 24);
			this.OK.Text = "OK";
			// SelectFileTypeForm
			this.AcceptButton = this.OK;
			this.ClientSize = new System.Drawing.Size(248, 108);
			this.Controls.Add(this.SDRRadio);
			this.Controls.Add(this.PDFRadio);
			this.Controls.Add(this.OK);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "SelectFileTypeForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "File Type";
			this.ResumeLayout(false);
		}
	}
}
