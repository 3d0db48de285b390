/*
 * Shows a patient education browser window for one encounter. It hosts an AdvanceBrowserControl
 * and turns the control's buttons into dialog results. Every constructor chains down to the
 * (viewMode, encounterID) constructor, which builds the control, turns saving on or off from the
 * encounter ID, and wires the button handlers. The other overloads then open a starting document
 * or run a starting search. Save and Send-to-NextMD store the document in the encounter through
 * SaveAsForm, or reuse the copy already there, before closing with OK. The caller then reads
 * SelectedDocument, IsDocumentSaved, SavedDocumentID and the search getters. Closing the window
 * disposes the shared ErrorHandler and PatientEducationBroswerBO instances.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Security.AccessControl;
using GalraNo.Controls;
using System.Drawing.Printing;
using GalraNo.NextMD;
using GalraNo.EMR.Cache;

namespace GalraNo.EMR.PatientEducation {
    public class BrowserForm : Form
    {

        private System.ComponentModel.IContainer components;
        private AdvanceBrowserControl _advanceBrowserControl;

        /// <summary>
        /// Set only by the Save or Send-to-NextMD paths after SaveAsForm returns OK; it stays false
        /// when Send reuses a document that is already in the encounter.
        /// </summary>
        public bool IsDocumentSaved { get; set; }
        /// <summary>
        /// Holds the ID from SaveAsForm, or the document_id read from patient_education when the
        /// document already exists; NextMD sends this ID.
        /// </summary>
        public string SavedDocumentID { get; set; }
        public string SavedDocumentDescription { get; set; }
        /// <summary>
        /// Opens in Full view mode with no starting document or search.
        /// </summary>
        public BrowserForm(string encounterID) : this(AdvanceBrowserControl.ViewMode.Full, encounterID)
        {
        }

        /// <summary>
        /// Used for the duplicate check, for SaveAsForm and for the patient_education lookup; an
        /// empty value also disables saving.
        /// </summary>
        private string _encounterID = string.Empty;

        public BrowserForm(AdvanceBrowserControl.ViewMode viewMode, string encounterID) 
        {          
            // Must run first, because every line below and every chained overload uses
            // _advanceBrowserControl, which is created there.
            InitializeComponent();
            _encounterID = encounterID;
            // Saving needs an encounter: null or "" gives CanSave false, while any other string,
            // even whitespace, gives true.
            if (_encounterID == null || _encounterID == string.Empty)
            {
                _advanceBrowserControl.CanSave = false;
            }
            else
            {
                _advanceBrowserControl.CanSave = true;
            }
            _advanceBrowserControl.SetCurrentPersonAge();
            _advanceBrowserControl.SetCurrentPersonGender();
            _advanceBrowserControl.SetSearchByTs();
            _advanceBrowserControl.ViewingMode = viewMode;
            // These handlers are wired exactly once per form, because every overload reaches this
            // constructor.
            _advanceBrowserControl.CancelButton.Click += new EventHandler(OnCancelButton);
            _advanceBrowserControl.SelectButton.Click += new EventHandler(OnSelectContentButton);
            _advanceBrowserControl.SaveButton.Click += new EventHandler(OnSaveButton);
            _advanceBrowserControl.SenToNextMDButton.Click += new EventHandler(OnSendNextMDButton);
        }
        public BrowserForm(PatientEducationDocument selectedDocument, string encounterID)
            : this (encounterID)
        {
            _advanceBrowserControl.SelectedDocument = selectedDocument;
        }
        public BrowserForm(string selectedDocument, string encounterID)
            : this(encounterID)
        {
            // Selects the starting document by file name rather than by a document object.
            _advanceBrowserControl.SelectDocumentByFilename(selectedDocument);
        }
        public BrowserForm(string selectedDocument, string searchText, string sSearchType, string sLanguage, string age, string encounterID)
            : this(encounterID)
        {
            // An unknown or null search type falls back to Title, and an unknown language falls
            // back to English, so bad strings never throw.
            PatientEducationBroswerBO.SearchType searchType = PatientEducationBroswerBO.SearchType.Title;
            if (!Enum.TryParse<PatientEducationBroswerBO.SearchType>(sSearchType, true, out searchType))
            {
                searchType = PatientEducationBroswerBO.SearchType.Title;
            }
            PatientEducationDocument.DocumentLanguage language = PatientEducationDocument.DocumentLanguage.English;
            if (!Enum.TryParse<PatientEducationDocument.DocumentLanguage>(sLanguage, true, out language))
            {
                language = PatientEducationDocument.DocumentLanguage.English;
            }
            List<PatientEducationDocument.AgeGroup> searchAge = new List<PatientEducationDocument.AgeGroup>();
            // The single age string becomes a one-element age-group list; no other age groups are
            // searched.
            searchAge.Add(PatientEducationDocument.GetAgeGroup(age));

            // Selects the document first and only then applies the search parameters.
            _advanceBrowserControl.SelectDocumentByFilename(selectedDocument);
            _advanceBrowserControl.SetSearchParameters(searchText, language, searchType, searchAge);
        }
        public BrowserForm(string searchText, string sSearchType, string sLanguage, string age, string encounterID)
            : this(encounterID)
        {
            // The Term initializer never survives. TryParse always writes the out value, and a
            // failed parse is replaced by Title. So "term" gives Term, while "xyz" or null gives
            // Title.
            PatientEducationBroswerBO.SearchType searchType = PatientEducationBroswerBO.SearchType.Term;
            if (!Enum.TryParse<PatientEducationBroswerBO.SearchType>(sSearchType, true, out searchType))
            {
                searchType = PatientEducationBroswerBO.SearchType.Title;
            }
            PatientEducationDocument.DocumentLanguage language = PatientEducationDocument.DocumentLanguage.English;
            if (!Enum.TryParse<PatientEducationDocument.DocumentLanguage>(sLanguage, true, out language))
            {
                language = PatientEducationDocument.DocumentLanguage.English;
            }
            List<PatientEducationDocument.AgeGroup> searchAge = new List<PatientEducationDocument.AgeGroup>();
            searchAge.Add(PatientEducationDocument.GetAgeGroup(age));

            _advanceBrowserControl.SetSearchParameters(searchText, language, searchType, searchAge);
        }
        public BrowserForm(Guid documentId, string encounterID)
            : this(encounterID)
        {
            _advanceBrowserControl.ShowDocument(documentId);
        }        
        public BrowserForm(AdvanceBrowserControl.ViewMode viewmode, PatientEducationDocument selectedDocument, string encounterID)
            : this(viewmode, encounterID)
        {
            _advanceBrowserControl.SelectedDocument = selectedDocument;
        }
        public BrowserForm(AdvanceBrowserControl.ViewMode viewmode, string selectedDocument, string encounterID)
            : this(viewmode, encounterID)
        {
            _advanceBrowserControl.SelectDocumentByFilename(selectedDocument);
        }
        public BrowserForm(AdvanceBrowserControl.ViewMode viewmode, Guid documentId, string encounterID)
            : this(viewmode, encounterID)
        {
            _advanceBrowserControl.ShowDocument(documentId);
        }
        public BrowserForm(AdvanceBrowserControl.ViewMode viewmode, string searchText, string searchType, string searchLanguage, string searchAge, string encounterID)
            : this(viewmode, encounterID)
        {            
            // Passes the literal "Patient Gender" as the gender argument.
            _advanceBrowserControl.SearchByParams(searchText, searchType, searchLanguage,searchAge, "Patient Gender");
        }
        public BrowserForm(AdvanceBrowserControl.ViewMode viewmode, string searchText, string searchType, string searchLanguage, string searchAge, string searchGender, string encounterID)
            : this(viewmode, encounterID)
        {
            _advanceBrowserControl.SearchByParams(searchText, searchType, searchLanguage, searchAge, searchGender);
        }
        public BrowserForm(string searchText, string searchType, string encounterID)
            : this(AdvanceBrowserControl.ViewMode.Full, encounterID)
        {
            // Language is passed as the enum name "English", and the literal strings "Patient Date
            // of Birth" and "Patient Gender" are passed for age and gender.
            _advanceBrowserControl.SearchByParams(searchText, searchType, PatientEducationDocument.DocumentLanguage.English.ToString(), "Patient Date of Birth", "Patient Gender");            
        }

        private void OnFormLoad(object sender, EventArgs e)
        {
           
        }

        /// <summary>
        /// Puts the cursor in the search box once the window is visible. A failure here is ignored
        /// so that it cannot stop the form from showing.
        /// </summary>
        private void OnFormShown(object sender, EventArgs e)
        {
            try
            {
                _advanceBrowserControl.SetSearchFocus();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Closes with Cancel, so the caller should not act on SelectedDocument.
        /// </summary>
        private void OnCancelButton(object sender, EventArgs e)
        {
            try
            {
                this.DialogResult = DialogResult.Cancel;
                this.Close();
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Fail to handle Cancel event.");
            }
        }

        /// <summary>
        /// Closes with OK. Save, Send-to-NextMD and a chosen document all reuse this method to
        /// close the form.
        /// </summary>
        private void OnSelectContentButton(object sender, EventArgs e)
        {
            try
            {
                this.DialogResult = DialogResult.OK;
                this.Close();
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Fail to handle Select event.");
            }
        }
        /// <summary>
        /// Send to NextMd button implementation
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OnSendNextMDButton(object sender, EventArgs e)
        {
            // With no selection the user sees a message and nothing is sent.
            if (this.SelectedDocument != null)
            {
                // The lookup path always uses the English variant, whatever language is being
                // browsed.
                string fileName = PatientEducationBroswerBO.Instance.GetDocumentFullPath(this.SelectedDocument.Filename, PatientEducationDocument.DocumentLanguage.English);
                // The existence check uses the encounter, the document's unique ID and the English
                // full path together.
                bool isExsits = PatientEducationBroswerBO.Instance.DoesPatientDocExistsInEncounter(_encounterID, this.SelectedDocument.IDString, fileName);
                bool nextMdFlag = false;
                if (!isExsits)
                {
                    //fetch the document and save in encounter                     
                    SaveAsForm saveAsForm = new SaveAsForm(_encounterID, string.Empty, this.SelectedDocument.IDString, fileName);
                    // If the user cancels SaveAsForm, nextMdFlag stays false: nothing is sent and
                    // the browser stays open.
                    DialogResult result = saveAsForm.ShowDialog(); // show the save as form
                    if (result == DialogResult.OK)
                    {
                        IsDocumentSaved = true;
                        SavedDocumentID = saveAsForm.DocumentId;
                        SavedDocumentDescription = saveAsForm.DocumentDesc;
                        nextMdFlag = true;
                    }
                }
                else
                {
                    // If the document already exists in the encounter, nothing is saved in this
                    // session: the copy already there is the one sent.
                    using (GalraNo.Data.DatabaseClient client = new GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                    {
                        // A parameterized query reads the document_id stored for this encounter
                        // and unique document ID, so that NextMD gets the existing record.
                        SavedDocumentID = client.ExecuteSmartValue("select document_id from patient_education where enc_id=@enc_id and pat_educ_doc_uniq_id=@pat_educ_doc_uniq_id",
                            new GalraNo.Data.SmartParam("@enc_id", _encounterID), new GalraNo.Data.SmartParam("@pat_educ_doc_uniq_id", this.SelectedDocument.IDString)).GetString();
                    }
                    nextMdFlag = true;
                }
                // Reached from either branch. A send only happens once SavedDocumentID names a
                // saved document.
                if (nextMdFlag)
                {
                    GalraNo.NextMD.NextMDServices objNext = new GalraNo.NextMD.NextMDServices();
                    // Provider and location IDs are lowercased when present; null values are
                    // passed through unchanged.
                    objNext.SetSession(CurrentEnv.user_id, CurrentEnv.enterprise_id, CurrentEnv.practice_id, CurrentEnv.provider_id != null ? CurrentEnv.provider_id.ToLower() : null, CurrentEnv.location_id != null ? CurrentEnv.location_id.ToLower() : null);                    
                    objNext.SendPatientEducation(CurrentEnv.PatientInfo.person_id, SavedDocumentID);
                    // After a successful send the browser closes with OK, just as Select does.
                    this.OnSelectContentButton(null, null);
                }
            }
            else
            {
                MessageBox.Show((IWin32Window)this, "No document selected", "Patient Education", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }
        /// <summary>
        /// Unlike Send-to-NextMD, Save refuses a document that is already in the encounter instead
        /// of reusing it.
        /// </summary>
        private void OnSaveButton(object sender, EventArgs e)
        {
            if (this.SelectedDocument != null)
            {
                string fileName = PatientEducationBroswerBO.Instance.GetDocumentFullPath(this.SelectedDocument.Filename,PatientEducationDocument.DocumentLanguage.English);
                bool isExsits = PatientEducationBroswerBO.Instance.DoesPatientDocExistsInEncounter(_encounterID, this.SelectedDocument.IDString, fileName);
                if (isExsits)
                {
                    MessageBox.Show((IWin32Window)this, "Document already exists in the encounter.", "Patient Education", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return;
                }
                else
                {
                    // open the save as form
                    SaveAsForm saveAsForm = new SaveAsForm(_encounterID, string.Empty, this.SelectedDocument.IDString, fileName);
                    // Only an OK from SaveAsForm records the saved ID and description and closes
                    // the browser. A cancel leaves the browser open.
                    DialogResult result = saveAsForm.ShowDialog();
                    if (result == DialogResult.OK)
                    {
                        IsDocumentSaved = true;
                        SavedDocumentID = saveAsForm.DocumentId;
                        SavedDocumentDescription = saveAsForm.DocumentDesc;
                        this.OnSelectContentButton(null, null);
                    }
                    // Both branches return here, so the final message box is reached only when no
                    // document is selected.
                    return;
                }                    
            }
            MessageBox.Show((IWin32Window)this, "No document selected", "Patient Education", MessageBoxButtons.OK, MessageBoxIcon.Hand);
        }

        /// <summary>
        /// Runs after the window closes. It releases the shared singletons, unhooks the button
        /// handlers, and then disposes the hosted control. Failures are reported, not thrown.
        /// </summary>
        private void OnFormClosed(object sender, FormClosedEventArgs e)
        {
            try
            {            
                ErrorHandler.DisposeInstance();
                PatientEducationBroswerBO.DisposeInstance();
                // Removing with a new delegate works because delegates compare equal by target and
                // method. The handlers are removed before the control is disposed.
                _advanceBrowserControl.CancelButton.Click -= new EventHandler(OnCancelButton);
                _advanceBrowserControl.SelectButton.Click -= new EventHandler(OnSelectContentButton);
                _advanceBrowserControl.SaveButton.Click -= new EventHandler(OnSaveButton);
                _advanceBrowserControl.SenToNextMDButton.Click -= new EventHandler(OnSendNextMDButton);
                _advanceBrowserControl.Dispose();
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Fail to close application.");
            }
        }
        /// <summary>
        /// Raised by the hosted control when a document is chosen directly; it closes with OK like
        /// Select.
        /// </summary>
        private void OnDocumentChosen(object sender, PatientEducationDocument document)
        {
            try
            {
                this.DialogResult = DialogResult.OK;
                this.Close();
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Fail to handle document chosen event.");
            }
        }
        /// <summary>
        /// Reads straight through to the hosted control; the form keeps no copy.
        /// </summary>
        public PatientEducationDocument SelectedDocument
        {
            get
            {
                return _advanceBrowserControl.SelectedDocument;
            }
        }
        public string SelectedSearchLanguage
        {
            get
            {
                return _advanceBrowserControl.SelectedSearchLanguage;
            }
        }
        public string SelectedSearchType
        {
            get
            {
                return _advanceBrowserControl.SelectedSearchType;
            }
        }
        public string SelectedSearchAge
        {
            get
            {
                return _advanceBrowserControl.SelectedSearchAge;
            }
        }
        public string SelectedSearchGender
        {
            get
            {
                return _advanceBrowserControl.SelectedSearchGender;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout. The browser control fills a maximized, centered window, and the
        /// control's DocumentChosenEvent plus the form's Load, Shown and FormClosed events are
        /// hooked here.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(BrowserForm));
            this._advanceBrowserControl = new GalraNo.EMR.PatientEducation.AdvanceBrowserControl();
            this.SuspendLayout();
            // 
            // _advanceBrowserControl
            // 
            this._advanceBrowserControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this._advanceBrowserControl.Location = new System.Drawing.Point(0, 0);
            this._advanceBrowserControl.Name = "_advanceBrowserControl";
            this._advanceBrowserControl.SelectedDocument = null;
            this._advanceBrowserControl.Size = new System.Drawing.Size(900, 520);
            this._advanceBrowserControl.TabIndex = 0;
            this._advanceBrowserControl.ViewingMode = GalraNo.EMR.PatientEducation.AdvanceBrowserControl.ViewMode.Full;
            this._advanceBrowserControl.DocumentChosenEvent += new GalraNo.EMR.PatientEducation.AdvanceBrowserControl.DocumentChosenHandler(this.OnDocumentChosen);
            // 
            // BrowserForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(900, 520);
            this.Controls.Add(this._advanceBrowserControl);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "BrowserForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Patient Education Browser";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.Load += new System.EventHandler(this.OnFormLoad);
            this.Shown += new System.EventHandler(this.OnFormShown);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.OnFormClosed);
            this.ResumeLayout(false);

        }

    }
}
