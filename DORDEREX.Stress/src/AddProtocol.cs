/*
 * A modal dialog that asks for a new protocol name under a given protocol type and accepts the
 * name only if it is non-empty and not already a key in the caller's hashtable. The caller passes
 * the existing protocols and the type text to the constructor and shows the form. If the result is
 * OK, the caller reads the entered name through ProtocolName. Cancel closes through the button's
 * preset DialogResult, while OK sets the result itself only after both checks pass. The Help
 * button and the F1 help request both open the same help topic.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Resources;  // For multi-language support

namespace DORDEREX.Stress
{
	/// <summary>
	/// Add a protocol (name only).
	/// </summary>
	internal class AddProtocol : System.Windows.Forms.Form
	{
      /// <summary>
      /// The caller's table of existing protocols, held by reference. Only its keys are read, to
      /// reject a name already in use.
      /// </summary>
      private Hashtable m_Protocols;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Button OK;
		private System.Windows.Forms.Button Cancel;
		private System.Windows.Forms.Label ProtocolType;
		private System.Windows.Forms.TextBox NewName;
		private System.Windows.Forms.Button HelpBtn;
		private System.ComponentModel.Container components;

		//--------------------------------------------------------------------------------
		// Constructor
      public AddProtocol(Hashtable protocols, string ptype)
		{
			InitializeComponent();
         m_Protocols = protocols;
         // Replaces the designer's placeholder type text with the type passed in by the caller.
         ProtocolType.Text = ptype;
		}

		//--------------------------------------------------------------------------------
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		//--------------------------------------------------------------------------------
		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
         this.label1 = new System.Windows.Forms.Label();
         this.ProtocolType = new System.Windows.Forms.Label();
         this.label3 = new System.Windows.Forms.Label();
         this.NewName = new System.Windows.Forms.TextBox();
         this.OK = new System.Windows.Forms.Button();
         this.Cancel = new System.Windows.Forms.Button();
         this.HelpBtn = new System.Windows.Forms.Button();
         this.SuspendLayout();
         // 
         // label1
         // 
         this.label1.Location = new System.Drawing.Point(12, 20);
         this.label1.Name = "label1";
         this.label1.Size = new System.Drawing.Size(84, 16);
         this.label1.TabIndex = 0;
         this.label1.Text = "Protocol Type:";
         // 
         // ProtocolType
         // 
         this.ProtocolType.Location = new System.Drawing.Point(128, 20);
         this.ProtocolType.Name = "ProtocolType";
         this.ProtocolType.Size = new System.Drawing.Size(140, 16);
         this.ProtocolType.TabIndex = 1;
         this.ProtocolType.Text = "Treadmill";
         // 
         // label3
         // 
         this.label3.Location = new System.Drawing.Point(12, 48);
         this.label3.Name = "label3";
         this.label3.Size = new System.Drawing.Size(112, 16);
         this.label3.TabIndex = 2;
         this.label3.Text = "New Protocol Name:";
         // 
         // NewName
         // 
         this.NewName.Location = new System.Drawing.Point(128, 48);
         this.NewName.MaxLength = 24;
         this.NewName.Name = "NewName";
         this.NewName.Size = new System.Drawing.Size(132, 20);
         this.NewName.TabIndex = 3;
         // 
         // OK
         // 
         this.OK.Location = new System.Drawing.Point(16, 100);
         this.OK.Name = "OK";
         this.OK.Size = new System.Drawing.Size(75, 23);
         this.OK.TabIndex = 4;
         this.OK.Text = "OK";
         this.OK.Click += new System.EventHandler(this.OK_Click);
         // 
         // Cancel
         // 
         this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
         this.Cancel.Location = new System.Drawing.Point(108, 100);
         this.Cancel.Name = "Cancel";
         this.Cancel.Size = new System.Drawing.Size(75, 23);
         this.Cancel.TabIndex = 5;
         this.Cancel.Text = "Cancel";
         // 
         // HelpBtn
         // 
         this.HelpBtn.Location = new System.Drawing.Point(200, 100);
         this.HelpBtn.Name = "HelpBtn";
         this.HelpBtn.Size = new System.Drawing.Size(75, 23);
         this.HelpBtn.TabIndex = 6;
         this.HelpBtn.Text = "Help";
         this.HelpBtn.Click += new System.EventHandler(this.Help_Click);
         // 
         // AddProtocol
         // 
         this.AcceptButton = this.OK;
         this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
         this.CancelButton = this.Cancel;
         this.ClientSize = new System.Drawing.Size(292, 133);
         this.ControlBox = false;
         this.Controls.Add(this.HelpBtn);
         this.Controls.Add(this.Cancel);
         this.Controls.Add(this.OK);
         this.Controls.Add(this.NewName);
         this.Controls.Add(this.label3);
         this.Controls.Add(this.ProtocolType);
         this.Controls.Add(this.label1);
         this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
         this.MaximizeBox = false;
         this.MinimizeBox = false;
         this.Name = "AddProtocol";
         this.ShowInTaskbar = false;
         this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
         this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
         this.Text = "Add A Protocol";
         this.HelpRequested += new System.Windows.Forms.HelpEventHandler(this.AddProtocol_HelpRequested);
         this.ResumeLayout(false);
         this.PerformLayout();

		}
		#endregion
		
      //--------------------------------------------------------------------------------
      // ProtocolName
      public string ProtocolName()
      {
         // Returns the raw text box contents, capped at 24 characters by MaxLength. It is
         // validated only when the dialog ended through OK, so after Cancel it may be empty or a
         // duplicate.
         return NewName.Text;
      }

      #region Cust code
      //--------------------------------------------------------------------------------
      //
      //                          C U S T O M    M E T H O D S
      //
      //--------------------------------------------------------------------------------
      //--------------------------------------------------------------------------------
      // OK_Click
      private void OK_Click(object sender, System.EventArgs e)
      {
         // Make sure a name exists
         if (NewName.Text.Length == 0)
         {
            // An empty name is rejected and focus returns to the box. The dialog stays open
            // because DialogResult is left unset.
            GenFunc.ShowErrorMessage("ProtocolNameErr");
            NewName.Focus();
            return;
         }

         // Make sure the name is not already in use
         if (m_Protocols.ContainsKey(NewName.Text))
         {
            GenFunc.ShowErrorMessage("ProtocolNameInUse");
            // Selecting the whole duplicate name lets the user type a replacement straight over
            // it.
            NewName.SelectAll();
            NewName.Focus();
            return;
         }

         // The OK button has no preset DialogResult, so this is the only path that closes the form
         // with OK. Pressing Enter reaches it as well, because OK is the AcceptButton.
         DialogResult = DialogResult.OK;
         Close();
      }
      
      //--------------------------------------------------------------------------------
      // Help_Click
      private void Help_Click(object sender, System.EventArgs e)
      {
         Help.ShowHelp(this, StressHelp.HelpFileEZ, StressHelp.AddProtocolSettings);
      }
      
      //--------------------------------------------------------------------------------
      // AddProtocol_HelpRequested
      private void AddProtocol_HelpRequested(object sender, System.Windows.Forms.HelpEventArgs hlpevent)
      {
         // Marking the request handled stops the F1 help request from also being passed on to the
         // parent form.
         Help_Click(sender, hlpevent);
         hlpevent.Handled = true;
      }
      #endregion
   }
}
