/*
 * Shows a small fixed-size modal dialog with a caption label, one text box and OK/Cancel buttons.
 * It either reads a single line of input, optionally masked, or acts as a find prompt. In find
 * mode the OK button reads "Find", and each click calls the supplied callback with the stored
 * start position, keeps the dialog open, and stores the callback's return as the next start
 * position. Callers read the typed text through DlgText after ShowDialog returns.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace ImageGear.ART.Forms
{
	/// <summary>
	/// Standard input dialog box.<c>InputBox</c> single-line display/output text box.
	/// </summary>
	public class InputBox : System.Windows.Forms.Form
	{
        #region Constructors

        /// <summary>
        /// Construct <code>InputBox</code> object.
        /// </summary>
        /// 
        /// <param name="text">Dialog text.</param>
        /// 
        public InputBox(String title, String caption, String text, bool isPassword)
        {
            // The controls are created inside InitializeComponent, so it has to run before the
            // lines below set their text.
            InitializeComponent();
            
            this.Text        = title;
            lblCaption.Text  = caption;
            txtText.Text     = text;
            
            // The mask only changes what is shown on screen; DlgText still returns the typed
            // characters.
            if (isPassword) this.txtText.PasswordChar = '*';
        }

        /// <summary>
        /// Construct <code>InputBox</code> object.
        /// </summary>
        /// 
        /// <param name="findText">Dialog text.</param>
        /// 
        /// <param name="findCallback">Find callback.</param>
        /// 
        public InputBox(String title, String caption, String findText, FindProc findCallback, int startPosition)
        {
            InitializeComponent();
            
            this.Text        = title;
            lblCaption.Text  = caption;
            txtText.Text     = findText;

            // btnOK_Click compares the button label with this same string to detect find mode, so
            // both must change together.
            btnOK.Text		 = "Find";

            m_FindProc = findCallback;
            // Later clicks overwrite this value with each callback result.
            m_StartPos = startPosition;
        }
        #endregion Constructors

        #region Properties

        /// <summary>
        /// Dialog text.
        /// </summary>
        public String DlgText
        {
            get
            {
                return txtText.Text;
            }
        }

        #endregion Properties

        #region Methods

        /// <summary>
        /// Disposes of the resources (other than memory) used by 
        /// <see cref="T:System.Windows.Forms.Form" />.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if(disposing)
            {
                if (components != null) 
                {
                    components.Dispose();
                }
            }
            
            base.Dispose(disposing);
        }

        /// <summary>
        /// Find operation button click handler.
        /// </summary>
        /// 
        /// <param name="sender">Event sender.</param>
        /// <param name="e">Event arguments.</param>
        private void btnOK_Click(object sender, System.EventArgs e)
        {
			// The OK button's DialogResult closes the form after a click, so find mode resets it
			// to None to keep the dialog open. For example, starting at 0, a callback returning 17
			// makes the next click search from 17.
			if (btnOK.Text == "Find" && m_FindProc != null)
			{
				this.DialogResult = System.Windows.Forms.DialogResult.None;
                m_StartPos = m_FindProc(this, m_StartPos);
			}
        }

        #endregion Methods  

        #region Private classes 

        /// <summary>
        /// Find operation callback.
        /// </summary>
        public delegate System.Int32 FindProc(InputBox dialog, int startPosition);

        #endregion

        #region Private fields 

		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.TextBox txtText;
		private System.Windows.Forms.Label lblCaption;
		private System.ComponentModel.Container components = null;

        // Find operation callback handler.
        private FindProc m_FindProc = null;
        // Find operation start position.
        private int      m_StartPos = 0;

        #endregion private field

        #region Visual studio

        /// <summary>
        /// Initialize form.
        /// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(InputBox));
			this.lblCaption = new System.Windows.Forms.Label();
			this.txtText = new System.Windows.Forms.TextBox();
			this.btnOK = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// lblCaption
			// 
			this.lblCaption.Location = new System.Drawing.Point(8, 8);
			this.lblCaption.Name = "lblCaption";
			this.lblCaption.Size = new System.Drawing.Size(304, 64);
			this.lblCaption.TabIndex = 0;
			this.lblCaption.Text = "xxx";
			// 
			// txtText
			// 
			this.txtText.Location = new System.Drawing.Point(8, 88);
			this.txtText.Name = "txtText";
			this.txtText.Size = new System.Drawing.Size(384, 20);
			this.txtText.TabIndex = 1;
			this.txtText.Text = "xxx";
			// 
			// btnOK
			// 
			this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnOK.Location = new System.Drawing.Point(320, 8);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(72, 24);
			this.btnOK.TabIndex = 2;
			this.btnOK.Text = "OK";
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// btnCancel
			// 
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(320, 40);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(72, 24);
			this.btnCancel.TabIndex = 3;
			this.btnCancel.Text = "Cancel";
			// 
			// InputBox
			// 
			this.AcceptButton = this.btnOK;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(402, 120);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.txtText);
			this.Controls.Add(this.lblCaption);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "InputBox";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "xxx";
			this.ResumeLayout(false);
		}
            
        #endregion Visual studio
	}
}
