using System.ComponentModel;
using System.Drawing;
using System.Resources;
using System.Windows.Forms;
using GalraNo.NextMD.Core;


namespace GalraNo.NextMD.UI
{
    /// <summary> A frm validation errors. </summary>
    internal class frmValidationErrors : FormBase
    {
        /// <summary> Required designer variable. </summary>
        private System.ComponentModel.IContainer components;

        /// <summary> The validation errors list. </summary>
        private ocxValidationErrorsList m_ocxValidationErrors;

        /// <summary> Default constructor </summary>
        public frmValidationErrors()
        {
            InitializeComponent();
        }

        /// <summary> Construtor with parameter </summary>
        /// <param name="errors">Collection of validation errors</param>
        public frmValidationErrors(ValidationErrorsCollection errors)
        {
            // The errors argument is handed to the list control once the controls are built.
            InitializeComponent();
            Errors = errors;
        }

        /// <summary> Gets or sets the errors. </summary>
        /// <value> The errors. </value>
        public ValidationErrorsCollection Errors
        {
            get
            {
                // Reads straight through to the child list control, so the form holds no copy of
                // its own.
                return m_ocxValidationErrors.Errors;
            }
            set
            {
                m_ocxValidationErrors.Errors = value;
            }
        }

        /// <summary> Event that is called when an item is double clicked </summary>
        public event ValidationErrorDoubleClickEventHandler ItemDoubleClick;

        /// <summary> Sets the error item selected event handler. </summary>
        /// <value> The error item selected event handler. </value>
        public ValidationErrorDoubleClickEventHandler DblClickHandler
        {
            set
            {
                // Write-only: the handler is passed to the list control, which raises it for
                // double-clicked items; the ItemDoubleClick event on this form is separate.
                m_ocxValidationErrors.SelectExternalItem = value;
            }
        }

        /// <summary> Clean up any resources being used. </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // components is only assigned by the designer when the form has container-owned parts,
            // so it may be null here.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary> Required method for Designer support. </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmValidationErrors));
            this.m_ocxValidationErrors = new ocxValidationErrorsList();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxValidationErrors)).BeginInit();
            this.SuspendLayout();
            // 
            // m_ocxValidationErrors
            // 
            this.m_ocxValidationErrors.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ocxValidationErrors.Location = new System.Drawing.Point(0, 0);
            this.m_ocxValidationErrors.Name = "m_ocxValidationErrors";
            this.m_ocxValidationErrors.Size = new System.Drawing.Size(428, 231);
            this.m_ocxValidationErrors.TabIndex = 0;
            // 
            // frmValidationErrors
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(428, 231);
            this.Controls.Add(this.m_ocxValidationErrors);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmValidationErrors";
            this.Text = "Error";
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxValidationErrors)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
