/*
 * Dialog for building a list of searches, each a five-digit zip code with a radius in miles, shown
 * in a list box as text like "Within 10 mile(s) of 12345.". The constructor reads pairs in the
 * form "zip;distance" joined by commas, such as "12345;10,54321;25", and turns each into display
 * text with AddMask. RemoveMask cuts the zip or the distance back out of that text, and the OK
 * handler uses it to rebuild the same comma-joined string, which callers read through ZipCodes.
 * Key handlers let only digits and Backspace into the zip box, and the closing handler keeps the
 * dialog open if OK is pressed while the list is empty.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.ERx
{
	/// <summary>
	/// Summary description for frmZip.
	/// </summary>
	public class frmZip : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Button cmdCancel;
		private System.Windows.Forms.Button cmdOK;
		private System.ComponentModel.Container components = null;
		/// <summary>
		/// Search list as "zip;distance" pairs joined by commas; taken from the constructor
		/// argument and rebuilt only when OK is clicked with at least one entry.
		/// </summary>
		private string msZipCodes = null;
		private System.Windows.Forms.Label lblDistance;
		private System.Windows.Forms.Button cmdAdd;
		private System.Windows.Forms.ListBox lstZipCodes;
		private System.Windows.Forms.Button cmdRemove;
		private System.Windows.Forms.TextBox txtZipCodes;
		private System.Windows.Forms.Label lblZipCodes;
		/// <summary>
		/// Radius spin box: 5 to 300 miles in steps of 5, starting at 5, as set in
		/// InitializeComponent.
		/// </summary>
		private System.Windows.Forms.NumericUpDown txtDistance;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		/// <summary>
		/// Set by KeyDown and read by the KeyPress that follows for the same keystroke, to decide
		/// whether that character is dropped.
		/// </summary>
		private bool nonNumberEntered = false;
		
		
		public frmZip(string ZipCodes)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			
			msZipCodes = ZipCodes;
			nonNumberEntered = false;
			
			// Disable the text box context menu
			txtZipCodes.ContextMenu = null;
			
			try
			{
				// A null argument throws here, inside the try, and the error is shown in a message
				// box with the list left empty.
				if(ZipCodes.Length > 0)
				{
					string[] zipStrings = null;
					
					zipStrings = ZipCodes.Split(',');
					
					if(zipStrings.Length > 0)
					{
						string[] zipInfo = null;
						
						foreach(string zipString in zipStrings)
						{
							// Each entry must hold a zip and a distance split by ';'; an entry
							// without ';' throws at zipInfo[1], and the entries after it are not
							// added.
							zipInfo = zipString.Split(';');
							// Note the swap: the distance (index 1) goes first to AddMask and the
							// zip (index 0) second, matching AddMask's parameter order.
							lstZipCodes.Items.Add(this.AddMask(zipInfo[1], zipInfo[0]));
						}
					}
				}
			}
			catch(Exception ex)
			{
				MessageBox.Show(ex.Message, "frmZip()", MessageBoxButtons.OK, MessageBoxIcon.Stop);
			}
		}
		
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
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
			this.cmdCancel = new System.Windows.Forms.Button();
			this.cmdOK = new System.Windows.Forms.Button();
			this.lblDistance = new System.Windows.Forms.Label();
			this.cmdAdd = new System.Windows.Forms.Button();
			this.lstZipCodes = new System.Windows.Forms.ListBox();
			this.cmdRemove = new System.Windows.Forms.Button();
			this.txtZipCodes = new System.Windows.Forms.TextBox();
			this.lblZipCodes = new System.Windows.Forms.Label();
			this.txtDistance = new System.Windows.Forms.NumericUpDown();
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			((System.ComponentModel.ISupportInitialize)(this.txtDistance)).BeginInit();
			this.SuspendLayout();
			// 
			// cmdCancel
			// 
			this.cmdCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right);
			this.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.cmdCancel.Location = new System.Drawing.Point(155, 189);
			this.cmdCancel.Name = "cmdCancel";
			this.cmdCancel.Size = new System.Drawing.Size(75, 23);
			this.cmdCancel.TabIndex = 9;
			this.cmdCancel.Text = "Cancel";
			// 
			// cmdOK
			// 
			this.cmdOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right);
			this.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.cmdOK.Location = new System.Drawing.Point(73, 189);
			this.cmdOK.Name = "cmdOK";
			this.cmdOK.Size = new System.Drawing.Size(75, 23);
			this.cmdOK.TabIndex = 8;
			this.cmdOK.Text = "OK";
			this.cmdOK.Click += new System.EventHandler(this.cmdOK_Click);
			// 
			// lblDistance
			// 
			this.lblDistance.Location = new System.Drawing.Point(90, 8);
			this.lblDistance.Name = "lblDistance";
			this.lblDistance.Size = new System.Drawing.Size(52, 14);
			this.lblDistance.TabIndex = 8;
			this.lblDistance.Text = "label1";
			// 
			// cmdAdd
			// 
			this.cmdAdd.Location = new System.Drawing.Point(165, 52);
			this.cmdAdd.Name = "cmdAdd";
			this.cmdAdd.Size = new System.Drawing.Size(58, 28);
			this.cmdAdd.TabIndex = 6;
			this.cmdAdd.TabStop = false;
			this.cmdAdd.Text = "Add";
			this.cmdAdd.Click += new System.EventHandler(this.cmdAdd_Click);
			// 
			// lstZipCodes
			// 
			this.lstZipCodes.Location = new System.Drawing.Point(11, 51);
			this.lstZipCodes.Name = "lstZipCodes";
			this.lstZipCodes.Size = new System.Drawing.Size(146, 121);
			this.lstZipCodes.TabIndex = 5;
			this.lstZipCodes.SelectedIndexChanged += new System.EventHandler(this.lstZipCodes_SelectedIndexChanged);
			// 
			// cmdRemove
			// 
			this.cmdRemove.Location = new System.Drawing.Point(165, 86);
			this.cmdRemove.Name = "cmdRemove";
			this.cmdRemove.Size = new System.Drawing.Size(58, 28);
			this.cmdRemove.TabIndex = 7;
			this.cmdRemove.TabStop = false;
			this.cmdRemove.Text = "Remove";
			this.cmdRemove.Click += new System.EventHandler(this.cmdRemove_Click);
			// 
			// txtZipCodes
			// 
			this.txtZipCodes.Location = new System.Drawing.Point(10, 25);
			this.txtZipCodes.MaxLength = 5;
			this.txtZipCodes.Name = "txtZipCodes";
			this.txtZipCodes.Size = new System.Drawing.Size(66, 20);
			this.txtZipCodes.TabIndex = 2;
			this.txtZipCodes.TextChanged += new System.EventHandler(this.txtZipCodes_TextChanged);
			this.txtZipCodes.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtZipCodes_KeyDown);
			this.txtZipCodes.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtZipCodes_KeyPress);
			// 
			// lblZipCodes
			// 
			this.lblZipCodes.Location = new System.Drawing.Point(12, 7);
			this.lblZipCodes.Name = "lblZipCodes";
			this.lblZipCodes.Size = new System.Drawing.Size(64, 16);
			this.lblZipCodes.TabIndex = 0;
			this.lblZipCodes.Text = "Zip Code";
			// 
			// txtDistance
			// 
			this.txtDistance.Increment = new System.Decimal(new int[] {
																		  5,
																		  0,
																		  0,
																		  0});
			this.txtDistance.Location = new System.Drawing.Point(82, 26);
			this.txtDistance.Maximum = new System.Decimal(new int[] {
																		300,
																		0,
																		0,
																		0});
			this.txtDistance.Minimum = new System.Decimal(new int[] {
																		5,
																		0,
																		0,
																		0});
			this.txtDistance.Name = "txtDistance";
			this.txtDistance.Size = new System.Drawing.Size(44, 20);
			this.txtDistance.TabIndex = 3;
			this.txtDistance.Value = new System.Decimal(new int[] {
																	  5,
																	  0,
																	  0,
																	  0});
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(82, 8);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(52, 16);
			this.label1.TabIndex = 1;
			this.label1.Text = "Distance";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(130, 28);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(56, 16);
			this.label2.TabIndex = 4;
			this.label2.Text = "miles";
			// 
			// frmZip
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(238, 224);
			this.ControlBox = false;
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.label2,
																		  this.label1,
																		  this.txtDistance,
																		  this.cmdAdd,
																		  this.cmdRemove,
																		  this.lstZipCodes,
																		  this.lblZipCodes,
																		  this.txtZipCodes,
																		  this.cmdOK,
																		  this.cmdCancel});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Name = "frmZip";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Pharmacy Download";
			this.Closing += new System.ComponentModel.CancelEventHandler(this.frmZip_Closing);
			((System.ComponentModel.ISupportInitialize)(this.txtDistance)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion

		
		#region Properties
		public string ZipCodes
		{
			get{return msZipCodes;}
			set{msZipCodes = value;}
		}
		#endregion
		
		private void cmdAdd_Click(object sender, System.EventArgs e)
		{
			bool zipIsInList = false;
			
			try
			{
				// The cap of 20 is checked before anything else, so with a full list even a
				// duplicate or badly formed zip only gets this warning.
				if(this.lstZipCodes.Items.Count == 20)
				{
					MessageBox.Show("No more than 20 searches can be performed at a time.", 
						"Maximum Search Limit", MessageBoxButtons.OK, MessageBoxIcon.Warning);
					
					this.txtZipCodes.Focus();
					
					return;
				}
				
				// Check to see if this ZIP code has already been added
				for(Int16 i = 0; i < this.lstZipCodes.Items.Count; i++)
				{
					if(this.RemoveMask(this.lstZipCodes.Items[i].ToString(), enumMaskType.ZipCode) == this.txtZipCodes.Text)
					{
						// Selecting the existing entry fires SelectedIndexChanged, which copies
						// that entry's zip and distance back into the two input boxes, replacing
						// the distance the user had chosen.
						this.lstZipCodes.SelectedIndex = i;
						zipIsInList = true;
						
						break;
					}
				}
				
				// The length is checked after the duplicate search, so a short zip is rejected
				// even if the search found nothing.
				if(this.txtZipCodes.Text.Length != 5)
				{
					MessageBox.Show("The Zip Code must be five characters long.", 
						"Incorrect Zip Code", MessageBoxButtons.OK, MessageBoxIcon.Warning);
					
					this.txtZipCodes.Focus();
					
					return;
				}
				
				if(zipIsInList)
				{
					MessageBox.Show("This Zip Code already exists in the list.", 
						"Duplicate Zip Code", MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
				else
				{
					// The spin box value becomes the distance; for a value of 10 and zip 12345 the
					// item text is "Within 10 mile(s) of 12345.".
					this.lstZipCodes.Items.Add(this.AddMask(this.txtDistance.Value.ToString(), this.txtZipCodes.Text.ToString()));
					this.cmdRemove.Enabled = true;
					
					// Clearing the box fires TextChanged, which disables Add until five characters
					// are typed again.
					this.txtZipCodes.Clear();
				}
			}
			catch(Exception ex)
			{
				MessageBox.Show(ex.Message, "cmdAdd_Click()", MessageBoxButtons.OK, MessageBoxIcon.Stop);
			}
		}
		
		private void txtZipCodes_TextChanged(object sender, System.EventArgs e)
		{
			// Add is enabled only when exactly five characters are present; MaxLength keeps the
			// box from going past five.
			if(this.txtZipCodes.Text.Length == 5)
			{
				this.cmdAdd.Enabled = true;
			}
			else
			{
				this.cmdAdd.Enabled = false;
			}
		}
		
		/// <summary>
		/// Selects which part of an item's display text RemoveMask cuts out.
		/// </summary>
		private enum enumMaskType
		{
			Distance = 0,
			ZipCode = 1
		}
		
		private string RemoveMask(string Mask, enumMaskType MaskType)
		{
			string maskValue = string.Empty;
			
			try
			{
				switch(MaskType)
				{
					case enumMaskType.Distance:
						// The distance starts after the seven characters of "Within " and ends one
						// before the first "m". For "Within 10 mile(s) of 12345." the first "m" is
						// at 10, so the length is 10 - 1 - 7 = 2, giving "10".
						maskValue = Mask.Substring(7, (Mask.IndexOf("m") - 1) - 7).Trim();
						
						break;
						
					case enumMaskType.ZipCode:
						// The zip lies between the first "f" and the last ".". In "Within 10
						// mile(s) of 12345." "f" is at 19 and "." at 26, so the length is (26 - 1)
						// - 19 = 6, giving " 12345", and Trim makes it "12345".
						maskValue = Mask.Substring(Mask.IndexOf("f") + 1, (Mask.LastIndexOf(".") - 1) - Mask.IndexOf("f")).Trim();
						
						break;
				}
			}
			catch(Exception ex)
			{
				MessageBox.Show(ex.Message, "RemoveMask()", MessageBoxButtons.OK, MessageBoxIcon.Stop);	
			}
			
			// When the text doesn't fit the expected shape, the exception is shown in a message
			// box and an empty string is returned.
			return maskValue;
		}
		
		/// <summary>
		/// RemoveMask counts characters in exactly this text, so any change to the wording must be
		/// matched there.
		/// </summary>
		private string AddMask(string Distance, string ZipCode)
		{
			return string.Format("Within {0} mile(s) of {1}.", Distance, ZipCode);
		}
		
		private void cmdRemove_Click(object sender, System.EventArgs e)
		{
			try
			{
				// Nothing happens unless an item is selected.
				if(this.lstZipCodes.SelectedItem == null)
				{
					return;
				}
			
				if(this.lstZipCodes.Items.Count > 0)
				{
					this.lstZipCodes.Items.Remove(this.lstZipCodes.SelectedItem);
					this.txtZipCodes.Clear();
					// Both buttons are disabled after a removal until the user types a full zip or
					// selects another item.
					this.cmdAdd.Enabled = false;
					this.cmdRemove.Enabled = false;
				}
				
				if(this.lstZipCodes.Items.Count == 0)
				{
					// With the list emptied, Add is enabled again even though the zip box has just
					// been cleared.
					this.cmdAdd.Enabled = true;
					this.cmdRemove.Enabled = false;
				}
			}
			catch(Exception ex)
			{
				MessageBox.Show(ex.Message, "cmdRemove_Click()", MessageBoxButtons.OK, MessageBoxIcon.Stop);
			}
		}
		
		private void cmdOK_Click(object sender, System.EventArgs e)
		{
			try
			{
				// This returns without changing DialogResult, which the OK button sets to OK;
				// frmZip_Closing then sees the empty list and cancels the close.
				if(this.lstZipCodes.Items.Count == 0)
				{
					MessageBox.Show("No search parameters specified.", 
						"Invalid search parameters", MessageBoxButtons.OK, MessageBoxIcon.Stop);
					
					return;
				}
				
				this.msZipCodes = string.Empty;
				
				for(Int16 i = 0; i < this.lstZipCodes.Items.Count; i++)
				{
					if(i > 0)
					{
						// Commas go only between entries, so a single entry gives "12345;10" with
						// no trailing comma.
						this.msZipCodes += ",";
					}
					
					this.msZipCodes += this.RemoveMask(this.lstZipCodes.Items[i].ToString(), enumMaskType.ZipCode) + ";" + 
						this.RemoveMask(this.lstZipCodes.Items[i].ToString(), enumMaskType.Distance);
				}
			}
			catch(Exception ex)
			{
				MessageBox.Show(ex.Message, "cmdOK_Click()", MessageBoxButtons.OK, MessageBoxIcon.Stop);
			}
		}

		private void lstZipCodes_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			try
			{
				// Checking SelectedIndices skips the clearing of the selection, when SelectedItem
				// would be null.
				if(this.lstZipCodes.SelectedIndices.Count > 0)
				{
					this.txtZipCodes.Text = this.RemoveMask(this.lstZipCodes.SelectedItem.ToString(), enumMaskType.ZipCode);
					this.txtDistance.Text = this.RemoveMask(this.lstZipCodes.SelectedItem.ToString(), enumMaskType.Distance);
					this.cmdRemove.Enabled = true;
					this.cmdAdd.Enabled = true;
				}
			}
			catch(Exception ex)
			{
				MessageBox.Show(ex.Message, "lstZipCodes_SelectedIndexChanged()", MessageBoxButtons.OK, MessageBoxIcon.Stop);
			}
		}

		private void frmZip_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			try
			{
				// Only an OK close with no entries is stopped; Cancel closes whatever the list
				// holds.
				if((this.DialogResult == DialogResult.OK) && 
					(this.lstZipCodes.Items.Count == 0))
				{
					this.txtZipCodes.Focus();
					// Resetting DialogResult and setting Cancel together keep the form open and
					// return focus to the zip box.
					this.DialogResult = DialogResult.None;
					e.Cancel = true;
				}
			}
			catch(Exception ex)
			{
				MessageBox.Show(ex.Message, "frmZip_Closing()", MessageBoxButtons.OK, MessageBoxIcon.Stop);
			}
		}

		private void txtZipCodes_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			nonNumberEntered = false;
			// Only allow numbers in this textbox
			if( e.KeyCode < Keys.D0 || e.KeyCode > Keys.D9) 
			{
				if(e.KeyCode < Keys.NumPad0 || e.KeyCode > Keys.NumPad9)
				{
					if(e.KeyCode != Keys.Back)
					{
						nonNumberEntered = true;
					}
				}
			}
		}

		private void txtZipCodes_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			// If non-numeric character was entered suppress it
			if(nonNumberEntered == true)
			{
				// Handled stops the character from reaching the text box; keys such as Delete or
				// the arrows raise no KeyPress and so are not affected.
				e.Handled = true;
			}
		}
	}
}
