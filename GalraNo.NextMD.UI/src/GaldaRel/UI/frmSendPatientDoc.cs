using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.GaldaRel;
using GalraNo.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.ControlBase;
using GalraNo.GaldaRel.Middleware;
using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Documents;
using GalraNo.GaldaRel.Sessions;

using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.UI
{
    internal partial class frmSendPatientDoc : FormBase, iSelectedExternalUserDocumentsPresenter
    {
        #region Constants

        const string DEFAULT_ACCEPTABLE_EXTENSIONS = "JPG,JPEG,HTML,HTM,PDF,RTF,DOC,DOCX,GIF,BMP,TIF,TIFF,TXT,JP2,PCX";

        private const int MAX_COMMENT_LENGTH = 10000; // 10k
        private const int MAX_USER_DOCUMENT_SIZE = 8388608; //8 megs

        #endregion

        #region Data Elements
        private GaldaRelPatient           Patient;
        private ModelSelectExternalUserDocuments m_Model;
        private ICSImageManager         m_ICSManager;
        private string[]                m_docList;

        private readonly string m_SaveSettingsKey;

        public IGaldaRelServices Services;
        #endregion

        public event evtAddExternalUserDocuemnt OnAddNewExternalDocument;
        public event evtRemoveExternalUserDocument OnRemoveExternalDocument;


        #region Constructors
        /// <summary>
        /// public constructor for the frmSendPatientDoc form.
        /// </summary>
        public frmSendPatientDoc()
        {
            // Required designer method call.
            this.InitializeComponent();

            this.ocxMixedUserDocuments1.OnStateChanged += ocxMixedUserDocuments1_OnStateChanged;
            this.ocxMixedUserDocuments1.DocumentSubList = this.m_docList;
            this.Patient = null;

            // Keep the Send button disabled by default until a document is selected.
            this.m_btnOK.Enabled = false;

            m_SaveSettingsKey = "frmKey_" + this.Name;

            this.m_richTextEditor.MaxLength = 100000;
        }
        #endregion

        /// <summary>
        /// Event handler for OnStateChanged event of the ocxMixedUserDocuments control. Whenever a document is checked 
        /// or unchecked, this event will fire and this method will execute. The purpose of this method is to toggle the 
        /// enabled state of the Send button depending if there is at least one document is checked or not.
        /// </summary>
        private void ocxMixedUserDocuments1_OnStateChanged()
        {
            // Toggle the status of Send button based on the number of files selected to send.
            this.m_btnOK.Enabled = ocxMixedUserDocuments1.NumberChecked > 0;
        }

        /// <summary>
        /// Set context menu variables
        /// </summary>
        private void SetupContextMenu()
        {
            contextMenuDefaultResponses1.AddVariables(this.Session, this.Patient);
        }


        private void ocxSelectUserDocuments1_OnStateChanged()
        {
            // Toggle the status of Send button based on the number of files selected to send.
            m_btnOK.Enabled = ocxMixedUserDocuments1.NumberChecked > 0;
        }

        /// <summary>
        /// Validate the total size of the current set of External Documents 
        /// </summary>
        /// <returns>True if the total size of each documnt in the External Documents is under the 8 meg limit.</returns>
        private bool ValidUserDocumentSize()
        {
            Int64 dataLen = 0;
            System.IO.FileInfo info;

            foreach (string filename in this.ocxMixedUserDocuments1.ExternalFiles)
            {
                info = new System.IO.FileInfo(filename);
                dataLen += info.Length;
            }

            return dataLen <= MAX_USER_DOCUMENT_SIZE;
        }

        /// <summary>
        /// Validates if the comment is within the other 10k limit.
        /// </summary>
        /// <returns>true if comment is valid.</returns>
        private bool ValidCommentLength()
        {
            return this.m_richTextEditor.Text.Length <= MAX_COMMENT_LENGTH;
        }

        #region Events
        private void frmSendPatientDoc_Load(object sender, System.EventArgs e)
        {
            // Initalize the form's properties with appropriate values or objects.
            Bitmap bmp = new Bitmap(Properties.Resources.png_msword_16_4);
            Icon icon = Icon.FromHandle(bmp.GetHicon());
            Icon = icon;

            // Load images orderly for the Browse and Remove File buttons accordingly.
            // Note - that the image index matters and should remain constant for both of these buttons
            // Order of Operations - do not edit the order of the following two lines of code.
            this.m_ilButtonImages.Images.Add(Properties.Resources.imgFile_32x32);
            this.m_ilButtonImages.Images.Add(Properties.Resources.imgDelete_32x32);
            openFileDialog1.FileName = "";
            openFileDialog1.Title = "Select Documents to Export";
            openFileDialog1.Filter = string.Join("|", new string[] {
                        "All file attachments", "*.pdf;*.doc;*.docx;*.rtf;*.bmp;*.jpg;*.jpeg;*.tif;*.tiff;*.gif;*.txt;*.jp2;*pcx",
                        "Adobe Acrobat files", "*.pdf",
                        "Office documents", "*.doc;*.docx;*.rtf",
                        "Images", "*.bmp;*.jpg;*.jpeg;*.tif;*.tiff;*.gif",
                        "Text files", "*.txt",
                        "HTML files", "*.html;*.htm",
                        "PCX files", "*.pcx",
                        "JPEG 2000 files", "*.jp2",
                        "All files", "*.*"
                    });
            this.openFileDialog1.FileOk += openFileDialog1_FileOk;

        }

        private void openFileDialog1_FileOk(object sender, System.ComponentModel.CancelEventArgs e)
        {
            List<string> acceptableExtentions = new List<string>();

            string acceptableExts = DEFAULT_ACCEPTABLE_EXTENSIONS;
            foreach (string ext in acceptableExts.Split(','))
            {
                acceptableExtentions.Add("." + ext.Trim().ToUpper());
            }

            string extention = System.IO.Path.GetExtension(this.openFileDialog1.FileName).ToUpper();

            e.Cancel = !(acceptableExtentions.Contains(extention));
        }

        public void SetupDocList(string[] docList)
        {
            this.m_docList = docList;
            this.ocxMixedUserDocuments1.DocumentSubList = docList;
        }
        public void SetupForm(string patid)
        {
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                GaldaRelPatientCollection colPat = new GaldaRelPatientCollection(cdb, patid);
                if (colPat.Count > 0)
                    this.Patient = colPat[0];
            }

            {
                // Set the Form's header with the Patient's name.
                if (this.Patient != null)
                {
                System.Text.StringBuilder sbName = new System.Text.StringBuilder();
                sbName.AppendFormat("{0} {1}{2}",
                    this.Patient.FirstName,
                    string.IsNullOrEmpty(this.Patient.MiddleName) ? string.Empty : this.Patient.MiddleName + ". ",
                    this.Patient.LastName);
                this.Text = "Send documents to " + sbName.ToString();
                }

                this.m_Model = new ModelSelectExternalUserDocuments(this);
                this.m_ICSManager = new ICSImageManager(this.Session);

                this.PopulateWithData();

                this.LoadFormSettings();
            }
        }

        private void PopulateWithData()
        {
            if (Patient == null)
                this.ocxMixedUserDocuments1.PopulateWithData(String.Empty, this.Session.CurrentPracticeEmrId);
            else
                this.ocxMixedUserDocuments1.PopulateWithData(this.Patient.PersonId, this.Session.CurrentPracticeEmrId);

            this.SetupContextMenu();
            this.m_richTextEditor.CurrentCategory = DefaultResponseCategory.ProgressNote;
            this.m_richTextEditor.AddVariables(Session, Patient);

            // Toggle the status of Send button if a document is preselected.
            if (this.m_docList != null && this.m_docList.Length > 0)
            {
                foreach (NGWebObject selectableObject in this.ocxMixedUserDocuments1.Documents)
                {
                    if (selectableObject.IsSelected)
                    {
                        this.m_btnOK.Enabled = true;
                        break;
                    }
                }

                foreach (IICSImage iICSImage in this.ocxMixedUserDocuments1.ICSImages)
                {
                    ICSImage icsImage = (ICSImage)iICSImage;
                    if (icsImage.IsSelected)
                    {
                        this.m_btnOK.Enabled = true;
                        break;
                    }
                }
            }

            this.LoadFormSettings();
        }

        /// <summary>
        /// Event handler for the Cancel button's Click event. This method is required to close the form when user clicks Cancel.
        /// </summary>
        private void m_btnCancel_Click(object sender, System.EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Event handler for OK button's Click event. Begins the process of sending or exporting the patient document(s) out 
        /// depending on the user's selection.
        /// </summary>
        private void m_btnOK_Click(object sender, System.EventArgs e)
        {
            if (! ValidCommentLength())
            {
                MessageBox.Show(string.Format("Comments should not exceed {0} characters.", MAX_COMMENT_LENGTH), "Document Export Error",
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            if (!ValidUserDocumentSize())
            {
                MessageBox.Show("Patient documents exceed the limit of 8MB which cannot be sent to a patient.", 
                    "Document Export Error", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            bool exportSuccess = true;

            this.Cursor = Cursors.WaitCursor;
            try
            {
                // Set the flag whether or not to send annotations with selected image(s).
                // if the user answers Yes, send annotations of selected images.
                // otherwise hide annotations.
                bool showAnnotation = false;

                // Loop thru the documents to find out if they are from the Images Box and/or from the Documents Box.
                List<IICSImage> iICSImages = new List<IICSImage>();
                foreach (IICSImage iICSImage in this.ocxMixedUserDocuments1.ICSImages)
                {
                    if (iICSImage.IsSelected)
                        iICSImages.Add(iICSImage);
                }

                bool found = iICSImages.Count > 0;
                if (!found)
                {
                    foreach (NGWebObject webObject in this.ocxMixedUserDocuments1.Documents)
                    {
                        if (webObject.IsSelected && webObject is EMRImage)
                        {
                            found = true;
                            break;
                        }
                    }
                }

                if (found && (MessageBox.Show("Do you want to send annotations with selected images?", "Send Annotations?", MessageBoxButtons.YesNo) == DialogResult.Yes))
                {
                    showAnnotation = true;
                }

                foreach (IICSImage iICSImage in iICSImages)
                {
                    if (iICSImage.IsSelected)
                        iICSImage.SendAnnotations = showAnnotation;
                }

                foreach (NGWebObject webObject in this.ocxMixedUserDocuments1.Documents)
                {
                    if (webObject.IsSelected && webObject is EMRImage)
                    {
                        EMRImage emrImage = (EMRImage)webObject;
                        emrImage.ShowAnnotation = showAnnotation;
                    }
                }

                // Initialize the export error to track all errors that may be encountered in the following operations.
                System.Text.StringBuilder exportError = new System.Text.StringBuilder();

                // Post any document that is from the Document Bin first.
                try
                {
                    DocmentManager.ExportDocuments(this.ocxMixedUserDocuments1.Documents, this.Session.CurrentPractice, this.Session.CurrentUser, this.Patient, this.m_richTextEditor.Text);
                }
                catch (System.IO.FileNotFoundException error)
                {
                    exportSuccess = false;
                    if (exportError.Length == 0)
                    {
                        exportError.AppendFormat("Some documents were not exported successfuly.\r\n{0}\r\n", error.Message);
                    }
                    else
                    {
                        exportError.Append(error.Message); 
                    }
                }

                // Post any user document next.
                try
                {
                    DocmentManager.ExportDocuments(this.ocxMixedUserDocuments1.ExternalFiles, this.Session.CurrentPractice, this.Session.CurrentUser, this.Patient, this.m_richTextEditor.Text);
                }
                catch (System.IO.FileNotFoundException error)
                {
                    exportSuccess = false;
                    if (exportError.Length == 0)
                    {
                        exportError.AppendFormat("Some documents were not exported successfuly.\r\n{0}\r\n", error.Message);
                    }
                    else
                    {
                        exportError.Append(error.Message); 
                    }
                }
                
                // Post any Image last.
                try
                {
                    m_ICSManager.SendWithAudit(iICSImages.ToArray(), this.m_richTextEditor.Text, this.Session.CurrentEnterpriseEmrId, this.Session.CurrentPracticeEmrId, false);
                }
                catch (System.IO.FileNotFoundException error)
                {
                    exportSuccess = false;
                    if (exportError.Length == 0)
                    {
                        exportError.AppendFormat("Some documents were not exported successfuly.\r\n{0}\r\n", error.Message);
                    }
                    else
                    {
                        exportError.Append(error.Message); 
                    }
                }

                try
                {
                    // Update the ActionChecklist
                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                    {
                        foreach (IICSImage iICSImage in iICSImages)
                        {
                            if (iICSImage.IsSelected)
                            {
                                GaldaRelDocumentAction galdarelDocumentAction =
                                    new GaldaRelDocumentAction(iICSImage.DocumentId, iICSImage.Id, iICSImage.PersonId,
                                                             iICSImage.Comments, iICSImage.Name);
                                galdarelDocumentAction.Save(cdb, this.Session.CurrentUser);
                            }
                        }
                    }
                }
                catch { }

                if (exportSuccess)
                {
                    MessageBox.Show("Patient Documents Exported Successfully!", "Document Export");
                    Close();
                }
                else if (exportError.Length > 0)
                {
                    MessageBox.Show("Patient Document Export had errors.\r\n" + exportError.ToString(), "Document Export Error",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else
                {
                    // No document export error, so give the general exception message.
                    MessageBox.Show("Patient Document Export Failed!", "Document Export Error",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            catch (Exception ex)
            {
                // Display it to the user.
                // Modified so that the error message does not pop up twice.  This is
                // because the error was already displayed by giving OK when DocumentManager.ExportDocuments()
                // said that it could not find the file to copy.
                bool beforeShowGui = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                // Set the flag back to what we found it as so that 
                // this has no side effects on the system as a whole.
                ExceptionHandler.ShowGUI = beforeShowGui;
            }
            finally
            {
                this.Cursor = Cursors.Default;
            }


        }

        public string[] Files
        {
            set
            {
                this.m_btnOK.Enabled = this.ocxMixedUserDocuments1.NumberChecked > 0 || this.m_Model.Documents.Length > 0;
            }
        }

        #region Form Settings

        public bool LoadFormSettings()
        {
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                return this.LoadFormSettings(cdb);
            }
        }

        public bool LoadFormSettings(ClientDatabaseConnection cdb)
        {
            if (cdb == null)
                return false;

            UserPreferenceCollection colUP = new UserPreferenceCollection(cdb, this.Session.CurrentUser, this.Session.CurrentPractice, this.Session.CurrentEnterprise,
                                                                          this.m_SaveSettingsKey);
            if (colUP.Count > 0)
            {
                string UPItem = colUP[0].Value;
                if (!string.IsNullOrEmpty(UPItem))
                {
                    string[] UPValueArray = UPItem.Split(';');

                    foreach (string stritem in UPValueArray)
                    {
                        string value = null;
                        if (stritem.Contains("formHeight"))
                        {
                            value = stritem.Replace("formHeight:", "");
                            int height;
                            if (int.TryParse(value, out height) && height > 0)
                            {
                                this.Height = height;
                            }
                        }
                        
                        else if (stritem.Contains("formWidth"))
                        {
                            value = stritem.Replace("formWidth:", "");
                            int width;
                            if (int.TryParse(value, out width) && width > 0)
                            {
                                this.Width = width;
                            }
                        }
                        
                        else if (stritem.Contains("SplitterDistance"))
                        {
                            value = stritem.Replace("SplitterDistance:", "");
                            int splitterdistance;
                            if (int.TryParse(value, out splitterdistance) && splitterdistance > 0)
                            {
                                this.splitContainer1.SplitterDistance = splitterdistance;
                            }
                        }
                       
                    }
                }
            }
            return true;
        }

        private void SaveFormSettings()
        {
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                this.SaveFormSettings(cdb);
            }
        }

        public bool SaveFormSettings(ClientDatabaseConnection cdb)
        {
            if (cdb == null)
            {
                return false;
            }
            string SettingValue = string.Format(@"formWidth:{0};formHeight:{1};SplitterDistance:{2}", this.Width.ToString(), this.Height.ToString(), this.splitContainer1.SplitterDistance.ToString());

            UserPreference pref = new UserPreference(this.m_SaveSettingsKey, 
                SettingValue, 
                this.Session.CurrentPractice, this.Session.CurrentEnterprise, this.Session.CurrentUser);
            return pref.Save(cdb, this.Session.CurrentUser);

        }
        #endregion

        private void frmSendPatientDoc_FormClosing(object sender, FormClosingEventArgs e)
        {
            this.SaveFormSettings();
        }

        #endregion


    }
}
