/*
 * Lets the user pick one patient and one or more templates, then saves and exports a template
 * assignment for that patient in the current practice for each selected template. A patient can be
 * preselected through the id constructor or SetPatientID, which must happen before Load, because
 * Load reads the selector once to add the patient's name to the title. Load also fills the
 * template list from Session.CurrentPractice, and any failure there disables every control.
 * SetEnabledState recomputes the Save button when the template selection changes, and
 * btnSave_Click runs the export loop, closing the form only if every template goes through.
 */
using System;

using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Templates;
using GalraNo.GaldaRel.Data;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Auditing;
using System.Windows.Forms;



namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// The designer attribute makes designer tools open this class as a form.
    /// </summary>
    [System.ComponentModel.DesignerCategory("Form")]
    internal class frmExportTemplate : FormBase
    {
        #region initialization
        /// <summary>
        /// Creates the dialog with no patient preselected, so the user chooses one in the selector.
        /// </summary>
        public frmExportTemplate()
        {
            // InitializeComponent must run first, because InitPrivate and the lines after it use
            // controls it creates.
            this.InitializeComponent();
            InitPrivate();

            // Left and Right anchoring stretches the selector with the width of its container.
            this.m_ocxPatientSelector.Anchor = (System.Windows.Forms.AnchorStyles.Left) | (System.Windows.Forms.AnchorStyles.Right);
            this.m_ocxPatientSelector.HideSelect = true;
        }

        /// <summary>
        /// Takes the id of the patient to preselect, which Load later reads to extend the title.
        /// </summary>
        public frmExportTemplate(string id)
        {
            this.InitializeComponent();
            InitPrivate();
            // Unlike SetPatientID, this preselects the patient but leaves the selector enabled.
            this.m_ocxPatientSelector.SelectedPersonIds.Add(id);
            this.m_ocxPatientSelector.Anchor = (System.Windows.Forms.AnchorStyles.Left) | (System.Windows.Forms.AnchorStyles.Right);
            this.m_ocxPatientSelector.HideSelect = true;
        }

        /// <summary>
        /// Both constructors call this once, so the selection handler is attached once per form.
        /// </summary>
        private void InitPrivate()
        {
            this.ocxSelectTemplates1.ReadOnly = true;
            this.ocxSelectTemplates1.AfterSelectionChange += new EventHandler(ocxSelectTemplates1_SelectionChange);
        }

        /// <summary>
        /// Must be called before the form loads, or the patient's name does not reach the title.
        /// </summary>
        public void SetPatientID(string patientID)
        {
            if (!string.IsNullOrEmpty(patientID))
            {
                this.m_ocxPatientSelector.SelectedPersonIds.Add(patientID);
                // The passed patient is fixed. An empty or null id leaves the selector unchanged
                // and usable.
                this.m_ocxPatientSelector.Enabled = false;
            }
        }
        #endregion

        /// <summary>
        /// Runs once when the form first loads, after any preselection by a constructor or
        /// SetPatientID.
        /// </summary>
        private void frmExportTemplate_Load(object sender, EventArgs e)
        {
            try
            {
                // Templates are loaded before the title is built, so a failure in either leaves
                // the form disabled.
                ocxSelectTemplates1.PopulateWithData(Session.CurrentPractice);

                // The title gains a space, the first name, a space and the last name. With no
                // selection the title is left unchanged.
                if (m_ocxPatientSelector.SelectedPersonIds.Count > 0)
                {
                    GaldaRelPatient patient = m_ocxPatientSelector.GetPatient(m_ocxPatientSelector.SelectedPersonIds[0]);
                    this.Text = this.Text + ' ' + patient.FirstName + ' ' + patient.LastName;
                }

                // The resource image is copied into a new Bitmap, and that bitmap's icon handle
                // becomes the form icon.
                System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap(global::GalraNo.GaldaRel.UI.Properties.Resources.imgTemplate_16x16);
                System.Drawing.Icon icon = System.Drawing.Icon.FromHandle(bitmap.GetHicon());
                this.Icon = icon;  
            }
            catch (Exception ex)
            {
                // After a load failure every top-level control is passed to DisableRecursive, so
                // the dialog cannot be used to export.
                foreach (Control ctl in Controls)
                {
                    DisableRecursive(ctl);
                }
                // ShowGUI is a shared setting on ExceptionHandler, so it is set right before each
                // call, whatever an earlier caller left.
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }
 

        // Events for updating the buttons enabled state

        void ocxSelectTemplates1_SelectionChange(object sender, EventArgs e)
        {
            this.SetEnabledState();
        }

        void SetEnabledState()
        {
            // Starts true and each condition is ANDed in, so any failing test disables Save. For
            // example, one patient and zero selected templates gives true, then false.
            bool enabled = true;

            // Save needs both a patient and at least one selected template. btnSave_Click reads
            // SelectedPersonIds[0].
            enabled &= m_ocxPatientSelector.SelectedPersonIds.Count > 0;
            enabled &= ocxSelectTemplates1.Templates.GetSelectedItems().Count > 0;
 
            this.btnSave.Enabled = enabled;
        }

        // Export and then close the window.
        private void btnSave_Click(object sender, EventArgs e)
        {
            // The selection is read once, before the try, and the loop works on this list.
            NGWebArrayList<GaldaRelTemplateSet> templates = ocxSelectTemplates1.Templates.GetSelectedItems();

            try
            {
                // Only the first selected patient is used. The selector is configured with
                // Multiselect off.
                GaldaRelPatient patient = m_ocxPatientSelector.GetPatient(m_ocxPatientSelector.SelectedPersonIds[0]);
                GaldaRelPractice practice = Session.CurrentPractice;

                //  Export each template in turn...
                foreach (GaldaRelTemplateSet template in templates)
                {
                    // Each assignment ties one template to the chosen patient and the current
                    // practice.
                    GaldaRelTemplateAssignment assignment = new GaldaRelTemplateAssignment(template, patient, practice);

                    // Every assignment starts in the Initial state and is stamped in UTC.
                    assignment.CurrentState = GaldaRelTemplateState.Initial;

                    assignment.DateAssigned = DateTime.UtcNow;

                    // Each template gets its own connection and transaction. If a later template
                    // throws, the ones already completed stay saved and the form stays open.
                    using (ClientDatabaseConnection connection = new ClientDatabaseConnection())
                    {
                        using (TransactionalBlock block = new TransactionalBlock(connection))
                        {
	                        // Save runs before Export on the same connection, so both take part in
	                        // one transaction.
	                        assignment.Save(connection, Session.CurrentUser);
                            assignment.Export(connection, Session.CurrentUser);
                            // This is reached only after both Save and Export return without
                            // throwing.
                            block.Complete();
                        }
                    }

                    // Audit failures are swallowed so they cannot stop the remaining templates or
                    // the close.
                    try
                    {
                        // Auditing runs only after both using blocks have ended without throwing
                        // for this template.
                        GalraNo.GaldaRel.Auditing.Audit.GetInstance().TemplateSetAssigned(template.Id, template.Id, template.Name);
                    }
                    catch { }
                }

                // Reached only after every selected template has been saved, exported and audited,
                // with any audit failure swallowed.
                this.Close();
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exc);
            }
        }

        #region Designer

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.Button btnCancel;
        private ocxSelectTemplates ocxSelectTemplates1;
        private System.Windows.Forms.Label lblHeader;
        private System.Windows.Forms.Panel m_pnlFormTop;
        private System.Windows.Forms.Label m_lblSendToPatient;
        private GalraNo.GaldaRel.UI.Custom_Controls.ocxPatientSelector m_ocxPatientSelector;

        /// <summary>
        /// Disposes the designer's component container when there is one, then lets the base form
        /// release the rest.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the controls from the form's resource file, with layout suspended until every
        /// control is configured and added.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmExportTemplate));
            this.btnSave = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.ocxSelectTemplates1 = new ocxSelectTemplates();
            this.lblHeader = new System.Windows.Forms.Label();
            this.m_pnlFormTop = new System.Windows.Forms.Panel();
            this.m_ocxPatientSelector = new GalraNo.GaldaRel.UI.Custom_Controls.ocxPatientSelector();
            this.m_lblSendToPatient = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.ocxSelectTemplates1)).BeginInit();
            this.m_pnlFormTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxPatientSelector)).BeginInit();
            this.SuspendLayout();
            // 
            // btnSave
            // 
            resources.ApplyResources(this.btnSave, "btnSave");
            this.btnSave.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Button_Font;
            this.btnSave.Name = "btnSave";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Button_Font;
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // ocxSelectTemplates1
            // 
            resources.ApplyResources(this.ocxSelectTemplates1, "ocxSelectTemplates1");
            this.ocxSelectTemplates1.ListViewEventsEnabled = true;
            this.ocxSelectTemplates1.Name = "ocxSelectTemplates1";
            this.ocxSelectTemplates1.ReadOnly = true;
            this.ocxSelectTemplates1.ShowUnpublished = false;
            // 
            // lblHeader
            // 
            resources.ApplyResources(this.lblHeader, "lblHeader");
            this.lblHeader.Name = "lblHeader";
            // 
            // m_pnlFormTop
            // 
            this.m_pnlFormTop.Controls.Add(this.m_ocxPatientSelector);
            this.m_pnlFormTop.Controls.Add(this.m_lblSendToPatient);
            resources.ApplyResources(this.m_pnlFormTop, "m_pnlFormTop");
            this.m_pnlFormTop.Name = "m_pnlFormTop";
            // 
            // m_ocxPatientSelector
            // 
            this.m_ocxPatientSelector.AddModifyPatient = false;
            this.m_ocxPatientSelector.EnrollStatus = "B,F";
            this.m_ocxPatientSelector.HideSelect = true;
            resources.ApplyResources(this.m_ocxPatientSelector, "m_ocxPatientSelector");
            this.m_ocxPatientSelector.Multiselect = false;
            this.m_ocxPatientSelector.Name = "m_ocxPatientSelector";
            this.m_ocxPatientSelector.ReadOnly = false;
            // 
            // m_lblSendToPatient
            // 
            resources.ApplyResources(this.m_lblSendToPatient, "m_lblSendToPatient");
            this.m_lblSendToPatient.Name = "m_lblSendToPatient";
            // 
            // frmExportTemplate
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_pnlFormTop);
            this.Controls.Add(this.lblHeader);
            this.Controls.Add(this.ocxSelectTemplates1);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.btnCancel);
            this.Name = "frmExportTemplate";
            this.Load += new System.EventHandler(this.frmExportTemplate_Load);
            ((System.ComponentModel.ISupportInitialize)(this.ocxSelectTemplates1)).EndInit();
            this.m_pnlFormTop.ResumeLayout(false);
            this.m_pnlFormTop.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxPatientSelector)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    } /* frmExportTemplate */
} /* namespace */
