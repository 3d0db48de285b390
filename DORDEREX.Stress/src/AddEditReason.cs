/*
 * Shows a fixed modal dialog where the user types a termination reason of up to 128 characters,
 * either adding a new one or editing one the caller preloads through Reason. The constructor takes
 * its title from a resource string and keeps the add/edit choice. That choice later selects the
 * help topic for both the Help button and F1. OK, or Enter through AcceptButton, closes with
 * DialogResult.OK only when the text is non-empty. Esc and the Cancel button close with
 * DialogResult.Cancel through the designer wiring.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
    /// <summary>
    /// Summary description for AddReason.
    /// </summary>
    internal class AddEditReason : System.Windows.Forms.Form
    {
        private System.Windows.Forms.Button Cancel;
        private System.Windows.Forms.Button OK;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox ReasonToTerminate;
        private bool m_bToAdd;
        private System.Windows.Forms.Button HelpBtn;

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        public AddEditReason(bool bAddNew)
        {
            // This runs first because it assigns a default title; the mode-specific title set
            // below replaces it.
            InitializeComponent();
            if (bAddNew)
            {
                Text = GenFunc.LoadString("AddReason");
            }
            else
            {
                Text = GenFunc.LoadString("EditReason");
            }
            m_bToAdd = bAddNew;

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
            this.HelpBtn = new System.Windows.Forms.Button();
            this.Cancel = new System.Windows.Forms.Button();
            this.OK = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.ReasonToTerminate = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            //
            // HelpBtn
            //
            this.HelpBtn.Location = new System.Drawing.Point(201, 64);
            this.HelpBtn.Name = "HelpBtn";
            this.HelpBtn.Size = new System.Drawing.Size(75, 23);
            this.HelpBtn.TabIndex = 4;
            this.HelpBtn.Text = "Help";
            this.HelpBtn.Click += new System.EventHandler(this.Help_Click);
            //
            // Cancel
            //
            this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Cancel.Location = new System.Drawing.Point(109, 64);
            this.Cancel.Name = "Cancel";
            this.Cancel.Size = new System.Drawing.Size(75, 23);
            this.Cancel.TabIndex = 3;
            this.Cancel.Text = "Cancel";
            //
            // OK
            //
            this.OK.Location = new System.Drawing.Point(17, 64);
            this.OK.Name = "OK";
            this.OK.Size = new System.Drawing.Size(75, 23);
            this.OK.TabIndex = 2;
            this.OK.Text = "OK";
            this.OK.Click += new System.EventHandler(this.OK_Click);
            //
            // label1
            //
            this.label1.Location = new System.Drawing.Point(6, 26);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(56, 16);
            this.label1.TabIndex = 0;
            this.label1.Text = "Reason:";
            //
            // ReasonToTerminate
            //
            this.ReasonToTerminate.Location = new System.Drawing.Point(64, 24);
            this.ReasonToTerminate.MaxLength = 128;
            this.ReasonToTerminate.Name = "ReasonToTerminate";
            this.ReasonToTerminate.Size = new System.Drawing.Size(212, 20);
            this.ReasonToTerminate.TabIndex = 1;
            //
            // AddEditReason
            //
            this.AcceptButton = this.OK;
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.CancelButton = this.Cancel;
            this.ClientSize = new System.Drawing.Size(292, 101);
            this.ControlBox = false;
            this.Controls.Add(this.ReasonToTerminate);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.HelpBtn);
            this.Controls.Add(this.Cancel);
            this.Controls.Add(this.OK);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AddEditReason";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Add A Reason For Termination";
            this.HelpRequested += new System.Windows.Forms.HelpEventHandler(this.AddEditReason_HelpRequested);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
        public string Reason
        {
            get
            {
                return ReasonToTerminate.Text;
            }
            set
            {
                ReasonToTerminate.Text = value;
            }
        }

        private void OK_Click(object sender, System.EventArgs e)
        {
            // Only an empty string is refused, so a reason made of spaces passes. Returning
            // without setting DialogResult keeps the dialog open.
            if (ReasonToTerminate.Text.Length == 0)
            {
                GenFunc.ShowErrorMessage("ReasonBlankErr");
                return;
            }

            // The OK button has no DialogResult of its own, so it is set here before closing.
            DialogResult = DialogResult.OK;
            Close();
        }

        private void Help_Click(object sender, System.EventArgs e)
        {
            Help.ShowHelp(this, StressHelp.HelpFileEZ, (m_bToAdd)?StressHelp.AddReasonsForTermination:StressHelp.EditReasonsForTermination);
        }

        private void AddEditReason_HelpRequested(object sender, HelpEventArgs hlpevent)
        {
            Help_Click(sender, hlpevent);
            // Marks the F1 request as handled so it goes no further once help is shown.
            hlpevent.Handled = true;
        }

    }
}
