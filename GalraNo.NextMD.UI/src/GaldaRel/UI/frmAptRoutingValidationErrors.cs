/*
 * Shows routing validation errors in a dialog and passes the caller's error collection, resource
 * and event lists and selection callbacks straight to the embedded list control, keeping no copies
 * of its own. The Save button raises SaveChanges so the owner can save its routing changes, and
 * Cancel closes the form. Each forwarding member uses the control, so InitializeComponent must
 * have run first, which both constructors ensure.
 */
using System;
using System.Windows.Forms;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Models;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// Displays a collection of Validation Errors using the ocxAptRoutingValidationErrorsList control
    /// </summary>
    internal class frmAptRoutingValidationErrors : FormBase
    {
        private System.ComponentModel.IContainer components;
        private ocxAptRoutingValidationErrorsList m_ocxValidationErrors;
        private Panel m_pnlBottom;
        private Button m_btnCancel;
        private Button m_btnSave;

        /// <summary>
        /// Construct the Form
        /// </summary>
        public frmAptRoutingValidationErrors()
        {
            InitializeComponent();
        }
        

        /// <summary>
        /// Construct the Form
        /// </summary>
        /// <param name="errors">Validation Errors</param>
        public frmAptRoutingValidationErrors(ValidationErrorsCollection errors)
        {
            InitializeComponent();
            m_ocxValidationErrors.Errors = errors;
        }

        /// <summary>
        /// The getter returns whatever the control holds, including a collection handed to the
        /// constructor.
        /// </summary>
        public ValidationErrorsCollection Errors
        {
            get
            {
                return m_ocxValidationErrors.Errors;
            }
            set
            {
                m_ocxValidationErrors.Errors = value;
            }

        }    

        /// <summary>
        /// Write-only: the handler goes to the control's SelectExternalItem, and this form keeps no
        /// reference to it.
        /// </summary>
        public AptRoutingValidationErrorDoubleClickEventHandler DblClickHandler
        {
            set
            {
                m_ocxValidationErrors.SelectExternalItem = value;
            }
        }

        public EventOnSingleRoutingNodeUpdated EventSelected
        {
            set
            {
                m_ocxValidationErrors.EventSelected = value;
            }
        }
        
        public EventOnSingleRoutingNodeUpdated ResourceSelected
        {
            set
            {
                m_ocxValidationErrors.ResourceSelected = value;
            }
        }

        public EPMResources[] EPMResourceList
        {
            set { m_ocxValidationErrors.EPMResourceList = value; }
            get { return m_ocxValidationErrors.EPMResourceList; }
        }

        public EPMEvents[] EPMEventList
        {
            set { m_ocxValidationErrors.EPMEventList = value; }
            get { return m_ocxValidationErrors.EPMEventList; }
        }

        /// <summary>
        /// When no one subscribes to SaveChanges, nothing is saved. Because the button's
        /// DialogResult is OK, a form shown with ShowDialog closes after this handler returns,
        /// whether or not a save ran.
        /// </summary>
        private void m_btnSave_Click(object sender, EventArgs e)
        {
            //Trigger the event to save the routing filter in the parent form
            if (this.SaveChanges != null)
                this.SaveChanges();
        }

        /// <summary>
        /// The button also carries DialogResult.Cancel, so a modal caller sees Cancel, and Close
        /// also shuts a form shown without ShowDialog.
        /// </summary>
        private void m_btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }


        public event AptRoutingValidationErrorDoubleClickEventHandler ItemDoubleClick;
        public event SaveRoutingRuleChangesEventHandler SaveChanges;

        /// <summary>
        /// Designer components are released only on an explicit Dispose, not from the finalizer;
        /// the base form then releases the rest.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmAptRoutingValidationErrors));
            this.m_ocxValidationErrors = new ocxAptRoutingValidationErrorsList();
            this.m_pnlBottom = new Panel();
            this.m_btnCancel = new Button();
            this.m_btnSave = new Button();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxValidationErrors)).BeginInit();
            this.m_pnlBottom.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_ocxValidationErrors
            // 
            this.m_ocxValidationErrors.Dock = DockStyle.Fill;
            this.m_ocxValidationErrors.EPMEventList = null;
            this.m_ocxValidationErrors.EPMResourceList = null;
            this.m_ocxValidationErrors.Location = new System.Drawing.Point(0, 0);
            this.m_ocxValidationErrors.Name = "m_ocxValidationErrors";
            this.m_ocxValidationErrors.Size = new System.Drawing.Size(628, 305);
            this.m_ocxValidationErrors.TabIndex = 0;
            // 
            // m_pnlBottom
            // 
            this.m_pnlBottom.Controls.Add(this.m_btnCancel);
            this.m_pnlBottom.Controls.Add(this.m_btnSave);
            this.m_pnlBottom.Dock = DockStyle.Bottom;
            this.m_pnlBottom.Location = new System.Drawing.Point(0, 264);
            this.m_pnlBottom.Name = "m_pnlBottom";
            this.m_pnlBottom.Size = new System.Drawing.Size(628, 41);
            this.m_pnlBottom.TabIndex = 3;
            // 
            // m_btnCancel
            // 
            this.m_btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.m_btnCancel.DialogResult = DialogResult.Cancel;
            this.m_btnCancel.Location = new System.Drawing.Point(548, 7);
            this.m_btnCancel.Name = "m_btnCancel";
            this.m_btnCancel.Size = new System.Drawing.Size(77, 27);
            this.m_btnCancel.TabIndex = 1;
            this.m_btnCancel.Text = "Cancel";
            this.m_btnCancel.UseVisualStyleBackColor = true;
            this.m_btnCancel.Click += new EventHandler(this.m_btnCancel_Click);
            // 
            // m_btnSave
            // 
            this.m_btnSave.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.m_btnSave.DialogResult = DialogResult.OK;
            this.m_btnSave.Location = new System.Drawing.Point(465, 7);
            this.m_btnSave.Name = "m_btnSave";
            this.m_btnSave.Size = new System.Drawing.Size(77, 27);
            this.m_btnSave.TabIndex = 0;
            this.m_btnSave.Text = "Save";
            this.m_btnSave.UseVisualStyleBackColor = true;
            this.m_btnSave.Click += new EventHandler(this.m_btnSave_Click);
            // 
            // frmAptRoutingValidationErrors
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(628, 305);
            this.Controls.Add(this.m_pnlBottom);
            this.Controls.Add(this.m_ocxValidationErrors);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmAptRoutingValidationErrors";
            this.Text = "Error";
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxValidationErrors)).EndInit();
            this.m_pnlBottom.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
