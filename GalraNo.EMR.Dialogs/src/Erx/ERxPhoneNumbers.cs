/*
 * Lists contact numbers as "type: value" lines and shows the full text of the hovered line as a
 * tooltip. SetNumbers appends entries and Clear empties the list.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Erx
{
	public class ERxPhoneNumbers : UserControl
	{
		private System.ComponentModel.IContainer components;
		private ListBox lstPhone;
		private Label label1;
		private ToolTip toolTip1;
		private string lastTip = string.Empty;

		public ERxPhoneNumbers()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Items are appended, not replaced, so call Clear before loading another set.
		/// </summary>
		public void SetNumbers(System.Collections.Generic.List<Data.ContactNumber> numbers)
		{
			foreach (Data.ContactNumber number in numbers)
			{
				switch (number.Type)
				{
					// E-mail entries are shown as stored, and every other type goes through
					// Utility.FormatPhone.
					case Data.enumSureScriptsCNType.EMail:
						lstPhone.Items.Add(string.Format("{0}: {1}", number.TypeStr, number.Number));
						break;
					default:
						lstPhone.Items.Add(string.Format("{0}: {1}", number.TypeStr, GalraNo.Erx.Utility.FormatPhone(number.Number)));
						break;
				}
			}
		}

		public void Clear()
		{
			lstPhone.Items.Clear();
		}

		private void lstPhone_MouseMove(object sender, MouseEventArgs e)
		{
			int index = lstPhone.IndexFromPoint(e.Location);
			// IndexFromPoint returns -1 over empty space, so only real items set the tip.
			if (index > -1 && index < lstPhone.Items.Count)
			{
				string s = lstPhone.Items[index].ToString();
				if (s != lastTip)
				{
					toolTip1.SetToolTip(this.lstPhone, s);
					lastTip = s;
				}
			}
		}


		#region Component Designer generated code

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// Disposing components also disposes toolTip1, because it was created inside that
			// container.
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.lstPhone = new System.Windows.Forms.ListBox();
			this.label1 = new System.Windows.Forms.Label();
			this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
			this.SuspendLayout();
			// 
			// lstPhone
			// 
			this.lstPhone.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
						| System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right));
			this.lstPhone.BackColor = System.Drawing.SystemColors.InactiveBorder;
			this.lstPhone.FormattingEnabled = true;
			this.lstPhone.Location = new System.Drawing.Point(3, 16);
			this.lstPhone.Name = "lstPhone";
			this.lstPhone.Size = new System.Drawing.Size(123, 95);
			this.lstPhone.TabIndex = 0;
			this.lstPhone.MouseMove += new System.Windows.Forms.MouseEventHandler(this.lstPhone_MouseMove);
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(3, 0);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(89, 13);
			this.label1.TabIndex = 1;
			this.label1.Text = "Contact Numbers";
			// 
			// toolTip1
			// 
			this.toolTip1.AutoPopDelay = 3000;
			this.toolTip1.InitialDelay = 500;
			this.toolTip1.ReshowDelay = 100;
			// 
			// ERxPhoneNumbers
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.lstPhone);
			this.Controls.Add(this.label1);
			this.Name = "ERxPhoneNumbers";
			this.Size = new System.Drawing.Size(129, 115);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion
	}
}
