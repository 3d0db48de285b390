/*
 * Shows a modal picker in which the user chooses extra attachments through an embedded explorer
 * control, and the caller reads the selections back after the dialog closes. The caller sets
 * NXPatientId and calls AttachmentTypeVisible before showing the form. On load, a non-empty
 * patient id is looked up in the database and the first patient found is handed to the explorer.
 * OK starts disabled, and HandleOkButton re-evaluates it whenever the explorer reports a document
 * or image selection. SelectedItems and SelectedEntities read the explorer's lists directly, so
 * they reflect its state at the moment they are read.
 */
namespace GalraNo.GaldaRel.UI
{
    using GalraNo.Core.ExceptionHandling;
    using GalraNo.GaldaRel.AuditLog;
    using GalraNo.Core.Exceptions;
    using GalraNo.GaldaRel.Core;
    using GalraNo.GaldaRel.Communications;
    using GalraNo.GaldaRel.Models;
    using GalraNo.GaldaRel.Data;
    using GalraNo.GaldaRel.Practice;
    using GalraNo.GaldaRel.UI.Properties;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using System.IO;
using GalraNo.GaldaRel.Contracts;

    // This form lets the user select an add'l attachment (MDO, IMH, documents, etc.)
    // The selected items are handed back to the calling program.
    internal class frmAddAttachments : FormBase
    {
        /// <summary>
        /// Empty until the caller sets NXPatientId; while it is empty, the load step skips the
        /// patient lookup and the explorer is not set up.
        /// </summary>
        private string m_NXPatientId;
        private IContainer components;
        private ocxAttachmentExplorer m_ocxAttachmentExplorer;
        private FlowLayoutPanel m_pnlFormBottom;
        private Button m_btnCancel;
        private Button m_btnOK;

        /// <summary>
        /// frm Constructor.
        /// </summary>
        public frmAddAttachments()
            : base()
        {
            m_NXPatientId = string.Empty;
            InitializeComponent();
        }

        /// <summary>
        /// Method to make either user document panel visible, hidden
        /// </summary>
        /// <param name="type">Type to turn on visibility for</param>
        /// <param name="visible">Flag to turn panel visible, off</param>
        public void AttachmentTypeVisible(GaldaRelCommAttachmentType type, bool visible)
        {
            // Each supported type is forwarded to the explorer and sets the form icon: MDOffice
            // gives icoTemplate, IMH gives icoIMH, and the five record types share icoFile. For
            // example, Consult with true shows the consult panel and sets icoFile. Any value not
            // listed falls to the default case and changes nothing.
            switch (type)
            {
                case GaldaRelCommAttachmentType.MDOffice:
                    m_ocxAttachmentExplorer.AttachmentTypeVisible(GaldaRelCommAttachmentType.MDOffice, 
                        visible);
                    this.Icon = Resources.icoTemplate;
                    break;
                case GaldaRelCommAttachmentType.IMH:
                    m_ocxAttachmentExplorer.AttachmentTypeVisible(GaldaRelCommAttachmentType.IMH, 
                        visible);
                    this.Icon = Resources.icoIMH;
                    break;
                case GaldaRelCommAttachmentType.File:
                    // Plain files are refused with an ArgumentException, so callers must not pass
                    // File here.
                    throw new ArgumentException("This dialog does not handle files.");
                case GaldaRelCommAttachmentType.Encounter:
                case GaldaRelCommAttachmentType.Problem:
                case GaldaRelCommAttachmentType.Rx:
                case GaldaRelCommAttachmentType.Consult:
                case GaldaRelCommAttachmentType.GDoc:
                    m_ocxAttachmentExplorer.AttachmentTypeVisible(type, visible);
                    this.Icon = Resources.icoFile;
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Gets the attachments from the dialog in NGWebObject.
        /// </summary>
        public List<NGWebObject> SelectedItems
        {
            get { return m_ocxAttachmentExplorer.SelectedItems; }
        }

        /// <summary>
        /// Gets the attachments from the dialog in NGWebEntity.
        /// </summary>
        public List<NGWebEntity> SelectedEntities
        {
            get { return m_ocxAttachmentExplorer.SelectedEntities; }
        }

        /// <summary>
        /// Gets or sets the GaldaRel Patient Id.
        /// </summary>
        public string NXPatientId
        {
            get { return m_NXPatientId; }
            set { m_NXPatientId = value; }
        }

        private void m_pnlFormBottom_Paint(object sender, PaintEventArgs e)
        {
        }

        /// <summary>
        /// form load event handler, we pass along what to list to the ocx.
        /// </summary>
        private void frmAddAttachments_Load(object sender, EventArgs e)
        {
            try
            {
                // Disable the OK button till user has actually made a selection
                m_btnOK.Enabled = false;
                if (!string.IsNullOrEmpty(m_NXPatientId))
                {
                    // The connection is disposed as soon as the explorer has been set up with the
                    // patient.
                    using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                    {
                        GaldaRelPatientCollection patient = new GaldaRelPatientCollection(conn, m_NXPatientId);
                        // Only the first patient in the returned collection is used.
                        m_ocxAttachmentExplorer.SetupForm(patient[0]);
                    }
                }

                // Only ObjectNotFoundException and NullReferenceException thrown in this block are
                // swallowed; anything else, including a failure in the patient lookup, reaches
                // ExceptionHandler.
                try
                {
                    // Handle the selected items before showing the form
                    if (m_ocxAttachmentExplorer.SelectedItems.Count >= 0)
                    {
                        // Subscribing before the first HandleOkButton call means items already
                        // selected enable OK at once, and later selections keep the button
                        // current.
                        m_ocxAttachmentExplorer.OnDocumentedSelected += SelectUserDocuments_OnDocumentedSelected;
                        HandleOkButton();
                    }

                    if (m_ocxAttachmentExplorer.SelectedEntities.Count >= 0)
                    {
                        // Image selections are also routed to HandleOkButton, so either kind of
                        // selection can enable OK.
                        m_ocxAttachmentExplorer.OnICSImageSelected += m_ocxAttachmentExplorer_OnICSImageSelected;
                    }
                }
                catch (ObjectNotFoundException)
                {
                    // this causes a problem with map management,  No obect has been refrenced, 
                    // we want to catch it and by pass it
                }
                catch (NullReferenceException)
                {
                    // this causes a problem when we close the MDO-IMH Attachment Control,  No obect has been refrenced, 
                    // we want to catch it and by pass it
                }
            }
            catch (Exception exp)
            {
                ExceptionHandler.HandleException(exp);
            }
        }

        /// <summary>
        /// The image argument is ignored; the button state is recomputed from both lists.
        /// </summary>
        void m_ocxAttachmentExplorer_OnICSImageSelected(IICSImage img)
        {
            HandleOkButton();
        }

        private void SelectUserDocuments_OnDocumentedSelected(NGWebObject doc)
        {
            HandleOkButton();
        }

        private void HandleOkButton()
        {
            // OK is enabled while at least one document or entity is selected: 0 items with 2
            // entities enables it, while 0 and 0 disables it.
            if (m_ocxAttachmentExplorer.SelectedItems.Count > 0 ||
                m_ocxAttachmentExplorer.SelectedEntities.Count > 0)
            {
                m_btnOK.Enabled = true;
            }
            else
            {
                m_btnOK.Enabled = false;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The buttons sit in a right-to-left flow panel, so Cancel, which is added first, lands at
        /// the right edge. Each button carries a DialogResult that closes the modal dialog, and
        /// they also serve as the form's Accept and Cancel buttons for Enter and Escape.
        /// </summary>
        private void InitializeComponent()
        {
            this.m_ocxAttachmentExplorer = new GalraNo.GaldaRel.UI.ocxAttachmentExplorer();
            this.m_pnlFormBottom = new System.Windows.Forms.FlowLayoutPanel();
            this.m_btnCancel = new System.Windows.Forms.Button();
            this.m_btnOK = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxAttachmentExplorer)).BeginInit();
            this.m_pnlFormBottom.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_ocxAttachmentExplorer
            // 
            this.m_ocxAttachmentExplorer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ocxAttachmentExplorer.Location = new System.Drawing.Point(2, 2);
            this.m_ocxAttachmentExplorer.Margin = new System.Windows.Forms.Padding(4);
            this.m_ocxAttachmentExplorer.Name = "m_ocxAttachmentExplorer";
            this.m_ocxAttachmentExplorer.Size = new System.Drawing.Size(478, 247);
            this.m_ocxAttachmentExplorer.TabIndex = 0;
            // 
            // m_pnlFormBottom
            // 
            this.m_pnlFormBottom.Controls.Add(this.m_btnCancel);
            this.m_pnlFormBottom.Controls.Add(this.m_btnOK);
            this.m_pnlFormBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.m_pnlFormBottom.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft;
            this.m_pnlFormBottom.Location = new System.Drawing.Point(2, 249);
            this.m_pnlFormBottom.Name = "m_pnlFormBottom";
            this.m_pnlFormBottom.Size = new System.Drawing.Size(478, 32);
            this.m_pnlFormBottom.TabIndex = 1;
            this.m_pnlFormBottom.Paint += new System.Windows.Forms.PaintEventHandler(this.m_pnlFormBottom_Paint);
            // 
            // m_btnCancel
            // 
            this.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.m_btnCancel.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Button_Font;
            this.m_btnCancel.Location = new System.Drawing.Point(400, 3);
            this.m_btnCancel.Name = "m_btnCancel";
            this.m_btnCancel.Size = new System.Drawing.Size(75, 26);
            this.m_btnCancel.TabIndex = 0;
            this.m_btnCancel.Text = "Cancel";
            this.m_btnCancel.UseVisualStyleBackColor = true;
            // 
            // m_btnOK
            // 
            this.m_btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.m_btnOK.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Button_Font;
            this.m_btnOK.Location = new System.Drawing.Point(319, 3);
            this.m_btnOK.Name = "m_btnOK";
            this.m_btnOK.Size = new System.Drawing.Size(75, 26);
            this.m_btnOK.TabIndex = 1;
            this.m_btnOK.Text = "OK";
            this.m_btnOK.UseVisualStyleBackColor = true;
            // 
            // frmAddAttachments
            // 
            this.AcceptButton = this.m_btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.m_btnCancel;
            this.ClientSize = new System.Drawing.Size(482, 283);
            this.Controls.Add(this.m_ocxAttachmentExplorer);
            this.Controls.Add(this.m_pnlFormBottom);
            this.Margin = new System.Windows.Forms.Padding(4);
            this.Name = "frmAddAttachments";
            this.Padding = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Add An Attachment";
            this.Load += new System.EventHandler(this.frmAddAttachments_Load);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxAttachmentExplorer)).EndInit();
            this.m_pnlFormBottom.ResumeLayout(false);
            this.ResumeLayout(false);

        }
    }
}
