/*
 * Lets the user review an enrollment's attachments in an embedded control and add local files to
 * it through a file dialog. The constructor snapshots the enrollment's attachment list and
 * default-attachments flag before the control is set up, so Cancel can put both back. Allowed file
 * types come from the Enrollment configuration schema, with built-in defaults for both the dialog
 * filter and the extension check. When the form closes, OnChangesMade is raised if the
 * enrollment's list or flag no longer matches the snapshot.
 */
namespace GalraNo.GaldaRel.UI
{
    using GalraNo.Core.ExceptionHandling;
    using GalraNo.GaldaRel.AuditLog;
    using GalraNo.Core.Exceptions;
    using GalraNo.GaldaRel.Core;
    using GalraNo.GaldaRel.Communications;
    using GalraNo.GaldaRel.Models;
    using GalraNo.GaldaRel.Guardian;
    using GalraNo.GaldaRel.Data;
    using GalraNo.GaldaRel.UI.Properties;
    using GalraNo.GaldaRel.UI.Custom_Controls;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using System.IO;

    // This form lets the user attach additional files to an enrollment.
    // The attachments are added to the enrollment's attachment collection;
    // on cancel the original collection is restored.
    internal class frmAddEnrollmentAttachments : FormBase
    {
        /// <summary>
        /// Comma-separated and used when the configuration has no
        /// FileAttachmentAcceptableExtensions setting; each entry is trimmed, uppercased and given
        /// a leading dot before matching.
        /// </summary>
        private const string DEFAULT_ACCEPTABLE_EXTENSIONS = "JPG,JPEG,HTML,HTM,PDF,RTF,DOC,DOCX,GIF,BMP,TIF,TIFF,TXT,JP2,PCX";

        public delegate void evtChangesMade();
        /// <summary>
        /// Raised only from FormClosing, and only when the list or the flag differs from the
        /// snapshot.
        /// </summary>
        public event evtChangesMade OnChangesMade;

        private IContainer components;
        private Panel m_pnlFill;
        private ocxEnrollmentAttachments m_ocxEnrollmentAttachments;
        private Button m_btnOK;
        private Button m_btnCancel;

        private bool m_origDfltFlag;
        /// <summary>
        /// Stays null when the enrollment had no list, in which case Cancel restores null.
        /// </summary>
        private List<NGWebObject> m_origList;
        private NGWebEnrollment m_enrollment;
        private OpenFileDialog m_dlgFileAttachment;
        private Button btnAttachFile;

        private GaldaRelConfig m_Config;

        public frmAddEnrollmentAttachments(NGWebEnrollment enrollment)
        {
            this.InitializeComponent();

            var bmp = new Bitmap( Resources.png_stock_person_14 );
            var ico = Icon.FromHandle(bmp.GetHicon());
            this.Icon = ico;

            m_enrollment = enrollment;
            m_origDfltFlag = enrollment.DefaultAttachmentsSelected;
            // The snapshot is a new list, so later changes to the enrollment's list object leave
            // it unaffected.
            if (enrollment.Attachements != null)
                m_origList = new List<NGWebObject>(enrollment.Attachements);
            
            m_ocxEnrollmentAttachments.SetupControl(enrollment);
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            string allFiles = "All files";
            // The filter is built as description|pattern pairs joined by '|', for example "Adobe
            // Acrobat files|*.pdf". It is then passed as the fallback when reading
            // FileAttachmentFilterString, which can replace it.
            m_dlgFileAttachment.Filter = String.Join("|",
                new string[]
                    {
                        "All file attachments",
                        "*.pdf;*.doc;*.docx;*.rtf;*.bmp;*.jpg;*.jpeg;*.tif;*.tiff;*.gif;*.txt;*p.pcx;*.jp2",
                        "Adobe Acrobat files",
                        "*.pdf",
                        "Office documents",
                        "*.doc;*.docx;*.rtf",
                        "Images",
                        "*.bmp;*.jpg;*.jpeg;*.tif;*.tiff;*.gif;*p.pcx;*.jp2",
                        "Text files",
                        "*.txt",
                        "HTML files",
                        "*.html;*.htm",
                        allFiles,
                        "*.*"
                    });
            m_dlgFileAttachment.Filter = m_Config.GetSetting("FileAttachmentFilterString", 
                m_dlgFileAttachment.Filter);
            // FileOk runs before the dialog returns, so a refused file keeps the dialog open.
            m_dlgFileAttachment.FileOk += new CancelEventHandler(m_dlgFileAttachment_FileOk);
        }

        private void m_btnCancel_Click(object sender, EventArgs e)
        {
            // Restores the snapshot so the enrollment is left as it was; the button's Cancel
            // DialogResult then closes the form.
            m_enrollment.Attachements = m_origList;
            m_enrollment.DefaultAttachmentsSelected = m_origDfltFlag;
        }

        private void btnAttachFile_Click(object sender, EventArgs e)
        {
            DialogResult dlgResult = m_dlgFileAttachment.ShowDialog();
            if (dlgResult == DialogResult.OK)
            {
                GaldaRelCommAttachment attach = new GaldaRelCommAttachment();
                // AttachmentName is the bare file name, Name is a shortened display path and
                // AttachmentPath is the full path; provider and location come from the current
                // session.
                attach.AttachmentName = Path.GetFileNameWithoutExtension(m_dlgFileAttachment.FileName);
                attach.Name = GetFileNameView(m_dlgFileAttachment.FileName);
                attach.AttachmentPath = m_dlgFileAttachment.FileName;
                attach.AttachmentType = GaldaRelCommAttachmentType.File;
                attach.ProviderId = Session.CurrentEmrProviderId;
                attach.LocationId = Session.CurrentEmrLocationId;
                attach.Parent = m_enrollment;
                m_ocxEnrollmentAttachments.AddComAttachments( attach );
                // Cleared so the next time the dialog opens it has no preselected file.
                m_dlgFileAttachment.FileName = string.Empty;
            }
        }

        private void m_dlgFileAttachment_FileOk(object sender, CancelEventArgs e)
        {
            // Check the extension here to be sure it's an acceptable file/extension
            string acceptable = m_Config.GetSetting("FileAttachmentAcceptableExtensions",
                DEFAULT_ACCEPTABLE_EXTENSIONS);
            var extensions = new List<string>();
            foreach (var s in acceptable.Split(','))
                extensions.Add("." + s.Trim().ToUpper());
            var ext = Path.GetExtension(m_dlgFileAttachment.FileName).ToUpper();
            // For example, "scan.Pdf" gives ".PDF", which is in the default list, so the file is
            // accepted. "notes.xml" gives ".XML", which is not listed, so Cancel is set and the
            // dialog stays open.
            e.Cancel = !extensions.Contains(ext);
        }

        private string GetFileNameView(string filePath)
        {
            if (String.IsNullOrEmpty(filePath))
                return String.Empty;

            // Paths under 15 characters are shown whole. Longer ones keep their first 10
            // characters plus the file name, so C:\Users\docs\scan.pdf becomes
            // C:\Users\d...\scan.pdf.
            if (filePath.Length < 15)
                return filePath;

            string ret = filePath.Substring(0, 10);
            ret += @"...\" + Path.GetFileName(filePath);

            return ret;
        }

        private void frmAddEnrollmentAttachments_FormClosing(object sender, FormClosingEventArgs e)
        {
            // The list test compares object identity, not contents. After Cancel the enrollment
            // holds m_origList again, so only a changed flag would raise the event.
            if (!ReferenceEquals(m_enrollment.Attachements, m_origList) || 
                m_enrollment.DefaultAttachmentsSelected != m_origDfltFlag)
            {
                if (OnChangesMade != null)
                    OnChangesMade();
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

        private void InitializeComponent()
        {
            this.m_pnlFill = new System.Windows.Forms.Panel();
            this.btnAttachFile = new System.Windows.Forms.Button();
            this.m_btnCancel = new System.Windows.Forms.Button();
            this.m_btnOK = new System.Windows.Forms.Button();
            this.m_ocxEnrollmentAttachments = new GalraNo.GaldaRel.UI.Custom_Controls.ocxEnrollmentAttachments();
            this.m_dlgFileAttachment = new System.Windows.Forms.OpenFileDialog();
            this.m_Config = new GalraNo.GaldaRel.UI.GaldaRelConfig();
            this.m_pnlFill.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_pnlFill
            // 
            this.m_pnlFill.Controls.Add(this.btnAttachFile);
            this.m_pnlFill.Controls.Add(this.m_btnCancel);
            this.m_pnlFill.Controls.Add(this.m_btnOK);
            this.m_pnlFill.Controls.Add(this.m_ocxEnrollmentAttachments);
            this.m_pnlFill.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_pnlFill.Location = new System.Drawing.Point(0, 0);
            this.m_pnlFill.Margin = new System.Windows.Forms.Padding(2, 3, 2, 3);
            this.m_pnlFill.Name = "m_pnlFill";
            this.m_pnlFill.Size = new System.Drawing.Size(482, 382);
            this.m_pnlFill.TabIndex = 0;
            // 
            // btnAttachFile
            // 
            this.btnAttachFile.Location = new System.Drawing.Point(12, 351);
            this.btnAttachFile.Name = "btnAttachFile";
            this.btnAttachFile.Size = new System.Drawing.Size(75, 24);
            this.btnAttachFile.TabIndex = 1;
            this.btnAttachFile.Text = "Attach File";
            this.btnAttachFile.UseVisualStyleBackColor = true;
            this.btnAttachFile.Click += new System.EventHandler(this.btnAttachFile_Click);
            // 
            // m_btnCancel
            // 
            this.m_btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.m_btnCancel.Location = new System.Drawing.Point(405, 354);
            this.m_btnCancel.Margin = new System.Windows.Forms.Padding(2, 3, 2, 3);
            this.m_btnCancel.Name = "m_btnCancel";
            this.m_btnCancel.Size = new System.Drawing.Size(64, 23);
            this.m_btnCancel.TabIndex = 0;
            this.m_btnCancel.Text = "Cancel";
            this.m_btnCancel.UseVisualStyleBackColor = true;
            this.m_btnCancel.Click += new System.EventHandler(this.m_btnCancel_Click);
            // 
            // m_btnOK
            // 
            this.m_btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.m_btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.m_btnOK.Location = new System.Drawing.Point(333, 354);
            this.m_btnOK.Margin = new System.Windows.Forms.Padding(2, 3, 2, 3);
            this.m_btnOK.Name = "m_btnOK";
            this.m_btnOK.Size = new System.Drawing.Size(64, 23);
            this.m_btnOK.TabIndex = 0;
            this.m_btnOK.Text = "OK";
            this.m_btnOK.UseVisualStyleBackColor = true;
            // 
            // m_ocxEnrollmentAttachments
            // 
            this.m_ocxEnrollmentAttachments.Location = new System.Drawing.Point(0, 9);
            this.m_ocxEnrollmentAttachments.Name = "m_ocxEnrollmentAttachments";
            this.m_ocxEnrollmentAttachments.Padding = new System.Windows.Forms.Padding(10);
            this.m_ocxEnrollmentAttachments.Size = new System.Drawing.Size(481, 346);
            this.m_ocxEnrollmentAttachments.TabIndex = 0;
            // 
            // m_dlgFileAttachment
            // 
            this.m_dlgFileAttachment.Title = "Attach file";
            // 
            // m_Config
            // 
            this.m_Config.Schema = "Enrollment";
            this.m_Config.UserId = null;
            // 
            // frmAddEnrollmentAttachments
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(482, 382);
            this.Controls.Add(this.m_pnlFill);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Name = "frmAddEnrollmentAttachments";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Select Enrollment Documentation";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmAddEnrollmentAttachments_FormClosing);
            this.m_pnlFill.ResumeLayout(false);
            this.ResumeLayout(false);

        }
    }
}
