/*
 * A dialog that lets the user fill in the blanks of a statement template. The constructor splits
 * the template at the first "mm/dd/yy", or else at up to two "***" markers, into as many as three
 * fixed labels with a text box in place of each marker. It then measures the label text and lays
 * out the labels and boxes from left to right. The Load handler widens the form to fit the visible
 * parts, and EcgStatement joins the label and box text back together in the same order.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Summary description for EditEcgStatementForm.
	/// </summary>
	internal class EditEcgStatementForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// The length of the "***" marker.
		/// </summary>
		const int ASTERIX_SUBSTR_LEN = 3;
		/// <summary>
		/// The length of the "mm/dd/yy" marker.
		/// </summary>
		const int DATE_SUBSTR_LEN = 8;

		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.TextBox txtBox1;
		private System.Windows.Forms.TextBox txtBox2;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label3;
		private string m_strTemplate;
		private System.ComponentModel.Container components = null;

		public EditEcgStatementForm(string strTemplate)
		{
			InitializeComponent();

			m_strTemplate = strTemplate;

			label1.Text = label2.Text = label3.Text = string.Empty;
			bool BMMTCalc = false;
			int AsteriksPos;
			int DatePos;
			int Aster2Pos;
			int Lab2StartPos;
			int Lab2Length;
			int Lab3StartPos;
			// The date marker takes priority over "***", and only its first occurrence counts. For
			// example, "Test on mm/dd/yy done" gives label1 "Test on " and label2 " done", while
			// txtBox2 stays hidden.
			if ((DatePos = m_strTemplate.IndexOf("mm/dd/yy")) != -1)
			{
				BMMTCalc = true;
				if (DatePos != 0) 
				{
					label1.Text = m_strTemplate.Substring(0, DatePos);
				}
				int Lab2Pos = DatePos + DATE_SUBSTR_LEN;
				if (Lab2Pos < m_strTemplate.Length)
				{
					label2.Text = m_strTemplate.Substring(Lab2Pos);
				}
			}
			else if ((AsteriksPos = m_strTemplate.IndexOf("***")) != -1)
			{
				if (AsteriksPos != 0) 
				{
					label1.Text = m_strTemplate.Substring(0, AsteriksPos);
				}

				// A marker that ends the template leaves label2 and label3 empty and txtBox2
				// hidden.
				if ((AsteriksPos + ASTERIX_SUBSTR_LEN) < m_strTemplate.Length)
				{
					Aster2Pos = m_strTemplate.IndexOf("***", (AsteriksPos + ASTERIX_SUBSTR_LEN));
					if (Aster2Pos != -1)
					{
						// The second box is shown only when a second "***" follows the first.
						txtBox2.Visible = true;
						Lab2Length = Aster2Pos - (AsteriksPos + ASTERIX_SUBSTR_LEN);
						if (Lab2Length > 0)
						{
							label2.Text = m_strTemplate.Substring(AsteriksPos + ASTERIX_SUBSTR_LEN, Lab2Length);
						}
						Lab3StartPos = Aster2Pos + ASTERIX_SUBSTR_LEN;
						if (Lab3StartPos < m_strTemplate.Length)
						{
							label3.Text = m_strTemplate.Substring(Lab3StartPos);
						}
					}
					else
					{
						Lab2StartPos = AsteriksPos + ASTERIX_SUBSTR_LEN;
						if (Lab2StartPos < m_strTemplate.Length)
						{
							label2.Text = m_strTemplate.Substring(Lab2StartPos);
						}
					}
				}
			}

			// This Graphics object is used only for text measurement and is disposed at the end of
			// the constructor.
			Graphics grfx = this.CreateGraphics();
			int CurLeft;
			SizeF labstrWidth;
			CurLeft = label1.Left;
			if (label1.Text != string.Empty)
			{
				labstrWidth = grfx.MeasureString(label1.Text, label1.Font);
				label1.Size = labstrWidth.ToSize();
				// ToSize truncates fractional pixels, so one pixel is added back to keep the text
				// from being clipped.
				label1.Width = label1.Width + 1;
				CurLeft = label1.Right;
			}
			else
			{
				label1.Visible = false;
			}

			// Only in the date case is the box resized to fit "00/00/0000 " in its font. Otherwise
			// it keeps its designer size of 40x20.
			if (BMMTCalc)
			{
				// a bit more room for MMDDYY
				txtBox1.Size = grfx.MeasureString("00/00/0000 ", txtBox1.Font).ToSize();
			}

			// Each visible part is placed at the running CurLeft. txtBox2 is positioned and
			// advances CurLeft even while it is hidden.
			txtBox1.Left = CurLeft;
			CurLeft = txtBox1.Right;

			if (label2.Text != string.Empty)
			{
				labstrWidth = grfx.MeasureString(label2.Text, label2.Font);
				label2.Size = labstrWidth.ToSize();
				label2.Left = CurLeft;
				label2.Width = label2.Width + 1;
				CurLeft = label2.Right;
			}
			else
			{
				label2.Visible = false;
			}
			txtBox2.Left = CurLeft;
			CurLeft = txtBox2.Right;

			if (label3.Text != string.Empty)
			{
				labstrWidth = grfx.MeasureString(label3.Text, label3.Font);
				label3.Size = labstrWidth.ToSize();
				label3.Left = CurLeft;
				label3.Width = label3.Width + 1;
			}
			else
			{
				label3.Visible = false;
			}
			grfx.Dispose();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.btnOK = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.txtBox1 = new System.Windows.Forms.TextBox();
			this.txtBox2 = new System.Windows.Forms.TextBox();
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// btnOK
			// 
			this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnOK.Location = new System.Drawing.Point(152, 80);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(88, 23);
			this.btnOK.TabIndex = 5;
			this.btnOK.Text = "OK";
			// 
			// btnCancel
			// 
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(256, 80);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(88, 23);
			this.btnCancel.TabIndex = 6;
			this.btnCancel.Text = "Cancel";
			// 
			// txtBox1
			// 
			this.txtBox1.Location = new System.Drawing.Point(128, 24);
			this.txtBox1.Name = "txtBox1";
			this.txtBox1.Size = new System.Drawing.Size(40, 20);
			this.txtBox1.TabIndex = 1;
			// 
			// txtBox2
			// 
			this.txtBox2.Location = new System.Drawing.Point(272, 24);
			this.txtBox2.Name = "txtBox2";
			this.txtBox2.Size = new System.Drawing.Size(40, 20);
			this.txtBox2.TabIndex = 3;
			this.txtBox2.Visible = false;
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(16, 24);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(96, 23);
			this.label1.TabIndex = 0;
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(184, 24);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(72, 23);
			this.label2.TabIndex = 2;
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(336, 24);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(104, 23);
			this.label3.TabIndex = 4;
			// 
			// EditEcgStatementForm
			// 
			this.AcceptButton = this.btnOK;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(504, 125);
			this.ControlBox = false;
			this.Controls.Add(this.label3);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.txtBox2);
			this.Controls.Add(this.txtBox1);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnOK);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "EditEcgStatementForm";
			this.ShowInTaskbar = false;
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Edit The Selected Statement";
			this.Load += new System.EventHandler(this.EditEcgStatementForm_Load);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion

		private void EditEcgStatementForm_Load(object sender, System.EventArgs e)
		{
			// resize the window

			int MinWidth = 32;

			// The minimum width is 32 plus the widths of the parts reported as visible. The form
			// is only ever widened, never narrowed.
			if (txtBox1.Visible)
			{
				MinWidth += txtBox1.Width;
			}
			if (txtBox2.Visible)
			{
				MinWidth += txtBox2.Width;
			}
			if (label1.Visible)
			{
				MinWidth += label1.Width;
			}
			if (label2.Visible)
			{
				MinWidth += label2.Width;
			}
			if (label3.Visible)
			{
				MinWidth += label3.Width;
			}

			if (MinWidth > this.Width)
			{
				this.Width = MinWidth;
			}
		}

		public string EcgStatement
		{
			get
			{
				// Empty labels contribute nothing, so with no marker in the template the result is
				// just the text of txtBox1.
				return(label1.Text + txtBox1.Text + label2.Text + txtBox2.Text + label3.Text);
			}
		}

	}
}
