/*
 * Lists identification entries as "type: value" lines and shows the full text of the hovered line
 * as a tooltip. SetIDs appends entries, Clear empties the list, and the mouse handler reads back
 * whatever is listed.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Erx
{
	public class ERxIDs : UserControl
	{
		private System.ComponentModel.IContainer components;
		private ListBox lstIDs;
		private Label label1;
		private ToolTip toolTip1;
		private string lastTip = string.Empty;

		public ERxIDs()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Items are appended, not replaced, so call Clear before loading another set.
		/// </summary>
		public void SetIDs(System.Collections.Generic.List<Data.Identification> ids)
		{
			foreach (Data.Identification id in ids)
			{
				switch (id.IDType)
				{
					case Data.enumSureScriptsIDType.SubscriberSSN:
						// The SSN is parsed as a number and formatted with dashes, e.g. 123456789
						// gives "123-45-6789" and 12345678 gives "012-34-5678"; an ID with
						// non-digit characters makes long.Parse throw.
						lstIDs.Items.Add(string.Format("{0}: {1:000-00-0000}", id.IDTypeString, long.Parse(id.ID)));
						break;
					default:
						lstIDs.Items.Add(string.Format("{0}: {1}", id.IDTypeString, id.ID));
						break;
				}
			}
		}

		public void Clear()
		{
			lstIDs.Items.Clear();
		}

		private void lstIDs_MouseMove(object sender, MouseEventArgs e)
		{
			int index = lstIDs.IndexFromPoint(e.Location);
			if (index > -1 && index < lstIDs.Items.Count)
			{
				string s = lstIDs.Items[index].ToString();
				// lastTip stops SetToolTip from being called again while the pointer stays on the
				// same item.
				if (s != lastTip)
				{
					toolTip1.SetToolTip(this.lstIDs, s);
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
			this.lstIDs = new System.Windows.Forms.ListBox();
			this.label1 = new System.Windows.Forms.Label();
			this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
			this.SuspendLayout();
			// 
			// lstIDs
			// 
			this.lstIDs.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
						| System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right));
			this.lstIDs.BackColor = System.Drawing.SystemColors.InactiveBorder;
			this.lstIDs.FormattingEnabled = true;
			this.lstIDs.Location = new System.Drawing.Point(3, 16);
			this.lstIDs.Name = "lstIDs";
			this.lstIDs.Size = new System.Drawing.Size(170, 95);
			this.lstIDs.TabIndex = 0;
			this.lstIDs.MouseMove += new System.Windows.Forms.MouseEventHandler(this.lstIDs_MouseMove);
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(3, 0);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(52, 13);
			this.label1.TabIndex = 1;
			this.label1.Text = "Identifiers";
			// 
			// toolTip1
			// 
			this.toolTip1.AutoPopDelay = 3000;
			this.toolTip1.InitialDelay = 500;
			this.toolTip1.ReshowDelay = 100;
			// 
			// ERxIDs
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.lstIDs);
			this.Controls.Add(this.label1);
			this.Name = "ERxIDs";
			this.Size = new System.Drawing.Size(176, 116);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion
	}
}
