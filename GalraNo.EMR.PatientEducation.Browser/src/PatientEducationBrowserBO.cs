/*
 * Provides the business layer behind the patient education browser. A lazily created singleton
 * wraps a database helper singleton and uses it to run code and text searches, resolve server and
 * patient-copy paths, map documents to knowledgebase web links through an XML codes file, print
 * and audit documents, and check licensing. Patient copies opened from an encounter are written to
 * local files, and their paths are recorded in a static sorted list along with their document and
 * encounter ids. Later lookups by path consult that list first, and DeleteTempDocuments removes
 * the cached files and resets the list. The web URL and codes file location sit in static fields
 * shared by every instance and are read from user preferences only while empty.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.IO;
using System.Windows.Forms;
using GalraNo.Audit.Client;
using GalraNo.EMR.Data;
using GalraNo.EMR.Cache;
using GalraNo.Core.Configuration;

using GalraNo.EMR.PatientEducation;
using GalraNo.Epm.Components.Misc;
using GalraNo.Epm.Components.Odbc;
using GalraNo.Shared.Licensing.License;









namespace GalraNo.EMR.PatientEducation
{
	/// <summary>
	/// Business layer object for processing XML files from Health Wise server
	/// </summary>
	public class PatientEducationBroswerBO : IDisposable
	{

        #region eventdeclarations

        /// <summary>
        /// Callback signature for a failed step: the file being processed, the document involved
        /// and the exception raised.
        /// </summary>
        public delegate void ProcessPackageStepErrorEventHandler(string file, PatientEducationDocument document, Exception ex);
        /// <summary>
        /// Progress callback signature, where currentIndex is the position of the given document
        /// within totalCount documents.
        /// </summary>
        public delegate void ProcessPackageStepEventHandler(int totalCount, int currentIndex, PatientEducationDocument document);
        public event ProcessPackageStepEventHandler ProcessPackageStep;
        public event ProcessPackageStepErrorEventHandler ProcessPackageStepError;

        #endregion

        #region NGEMRSecurityNamespace
        /// <summary>
        /// Native entry point checked before each audit call; when it returns false the audit
        /// methods log nothing and return normally.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("NGEMRSecurity.dll", EntryPoint = "UseNgAudit")]
        private static extern bool UseNgAudit();
        #endregion

        /// <summary>
        /// Maps the local file path of an opened patient copy to its document id and encounter id.
        /// Being static, it is shared by all instances and survives CreateInstance replacing the
        /// singleton. Entries are added only for new keys and are cleared only by
        /// DeleteTempDocuments.
        /// </summary>
        private static SortedList<string, TempDocument> _tempDocuments = new SortedList<string, TempDocument>();
        /// <summary>
        /// Resolved path of the XML codes file used for knowledgebase lookups; empty means it has
        /// not been resolved yet.
        /// </summary>
        private static string _fileLocation = string.Empty;
        /// <summary>
        /// Base web address shared by GetWebURL and GetHealthWiseKnowlegebasePath; a knowledgebase
        /// link is this value with the found codes appended.
        /// </summary>
        private static string _url = string.Empty;
        //Will hold the temporary added documents. At the time of closing of Patient Ed. 
        //these document would be (saved)/add or closed without(saving)/delete



        #region Properties



        public string DatabaseInfoStatus
        {
            get
            {
                // Example: data source PE on server SRV1 with database PEDB gives the text "PE
                // (SRV1.PEDB)".
                return string.Format("{0} ({1}.{2})",
                    PatientEducationDbHelper.Instance.DataSourceName,
                    PatientEducationDbHelper.Instance.ServerName,
                    PatientEducationDbHelper.Instance.DatabaseName);
            }
        }
        /// <summary>
        /// Weburl for online searching of Patient Ed. Documents.
        /// </summary>
        /// <returns></returns>
        public string GetWebURL()
        {
            // The preference is fetched only while the cached value is empty, so an empty
            // preference leads to a fresh lookup on every call.
            if (string.IsNullOrEmpty(_url))
            {
                Preferences pref = new Preferences(CurrentEnv.user_id);
				_url = pref.Value(Preferences.Pref.PatientEducation.WebUrl);

            }
            return _url;
        }

        #endregion

        #region PE BO singleton
        /// <summary>
        /// Sole instance handed out by Instance; replaced by CreateInstance and cleared by
        /// DisposeInstance.
        /// </summary>
        private static PatientEducationBroswerBO _peBO = null;

        /// <summary>
        /// Creates a new instance of the Patient Ed. BO.
        /// </summary>
        /// 
        public static void CreateInstance()
        {
            // Disposing first releases the previous instance's database helper, and the new
            // constructor then builds a fresh helper, so two business objects never share a
            // half-disposed helper through this path.
            DisposeInstance();
            _peBO = new PatientEducationBroswerBO();

        }

        public static void DisposeInstance()
        {
            if (_peBO != null)
            {
                _peBO.Dispose();
            }
            // Cleared even when it was already null, so the next Instance access always builds a
            // new object.
            _peBO = null;
        }

        public static PatientEducationBroswerBO Instance
        {
            get
            {
                // Created on first access, so callers can use Instance without calling
                // CreateInstance first.
                if (_peBO == null)
                    CreateInstance();
                return _peBO;
            }
        }
        #endregion

        #region DB Helper object


        /// <summary>
        /// List of patient Ed. documents.
        /// </summary>
        private List<PatientEducationDocument> _documentList = new List<PatientEducationDocument>();
        /// <summary>
        /// Server root cached for GetDocumentFullPath; empty until first needed, then kept for the
        /// lifetime of this instance.
        /// </summary>
        private string _serverPath = string.Empty;


        /// <summary>
        /// Returns an instance of the Business layer class for Database manipulation.
        /// </summary>
        public PatientEducationBroswerBO()
        {
            // Each new business object recreates the shared database helper singleton, which every
            // Instance call below depends on.
            PatientEducationDbHelper.CreateInstance();
        }

        #endregion



        #region Audit Methods

        public static void AuditSave(string document)
        {
            try
            {
                // An entry is written only when the native check allows it. Any failure, including
                // a person or provider id that is null or does not parse as a Guid, is shown in a
                // message box rather than thrown.
                if (UseNgAudit())
                    AuditLog.PatientEducation.Saved(
                        Guid.Parse(CurrentEnv.person_id),
                        CurrentEnv.PatientInfo.patient_name,
                        document,
                        Guid.Parse(CurrentEnv.provider_id));
            }
            catch (Exception ex)
            {
                HandleException(ex, "Audit Save failed.");
            }
        }

        public static void AuditView(string document)
        {
            try
            {
                if (UseNgAudit())
                {
                    // Unlike AuditSave, a null person id becomes Guid.Empty and a null name
                    // becomes empty text, so a view can be logged without a selected patient; the
                    // provider id must still parse.
                    Guid patientId = CurrentEnv.person_id == null ? Guid.Empty : Guid.Parse(CurrentEnv.person_id);
                    string patientName = CurrentEnv.PatientInfo.patient_name == null ? "" : CurrentEnv.PatientInfo.patient_name;
                    AuditLog.PatientEducation.Viewed(
                        patientId,
                        patientName,
                        document,
                        Guid.Parse(CurrentEnv.provider_id));
                }
            }
            catch (Exception ex)
            {
                HandleException(ex, "Audit View failed.");
            }
        }

        public static void AuditPrint(string document)
        {
            // The single-argument form reports failures in a dialog instead of throwing.
            AuditPrint(document, true);
        }

        public static void AuditPrint(string document, bool showMessage)
        {
            try
            {
                if (UseNgAudit())
                {

                    // Same null handling as AuditView: a missing patient is logged as Guid.Empty
                    // with an empty name.
                    Guid patientId = CurrentEnv.person_id == null ? Guid.Empty : Guid.Parse(CurrentEnv.person_id);
                    string patientName = CurrentEnv.PatientInfo.patient_name == null ? "" : CurrentEnv.PatientInfo.patient_name;
                    AuditLog.PatientEducation.Printed(
                        patientId,
                        patientName,
                        document,
                        Guid.Parse(CurrentEnv.provider_id));
                }
            }
            catch (Exception ex)
            {
                // With showMessage false the exception propagates to the caller instead.
                // OnPrintDocument passes false, so an audit failure rises out of the print
                // callback rather than showing a dialog.
                if (showMessage)
                {
                    HandleException(ex, "Audit Print failed.");
                }else
                {
                    throw ex;
                }   
            }

        }

        private static void HandleException(Exception e, string text)
        {
            // Shows the context text and the exception message on separate lines in a modal error
            // box that has no owner window.
            MessageBox.Show(null, text + "\n" + e.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);

        }

        #endregion

        /// <summary>
        /// Clean up/finalize all objects.
        /// </summary>
        public void Dispose()
        {
            // Errors from releasing the helper are swallowed, so Dispose never throws into
            // CreateInstance or DisposeInstance.
            try
            {
                PatientEducationDbHelper.DisposeInstance();
            }
            catch (Exception)
            {
            }
        }

        #region Classification methods

        /// <summary>
        /// Returns all documents from the patient Ed. database.
        /// </summary>
        /// <returns>Array of PatientEducationDocument</returns>
        public PatientEducationDocument[] GetAllDocuments(PatientEducationDocument.DocumentLanguage language)
        {
            // Passed straight to the helper; the language filters which documents come back.
            return PatientEducationDbHelper.Instance.GetAllDocuments(language);
        }

        /// <summary>
        /// Language/Gender/AgeGroup parameters are applicable only for OnSite searching. they are ignored for Online searching
        /// </summary>
        /// <param name="language"></param>
        /// <param name="ageGroups"></param>
        /// <param name="gender"></param>
        /// <returns></returns>
        public PatientEducationDocument[] SearchForDocuments(string searchCriteria,
            SearchType searchType,
            PatientEducationDocument.DocumentLanguage language,
            List<PatientEducationDocument.AgeGroup> ageGroups,
            PatientEducationDocument.PatientGender gender)
        {
            try
            {

                PatientEducationDocument[] searchResult = null;

                // Each search type maps to exactly one helper query. A value outside the four
                // cases leaves the result null, and null is returned to the caller.
                switch (searchType)
                {
                    case SearchType.CPT:
                        searchResult = PatientEducationDbHelper.Instance.SearchByCptCode(searchCriteria, language, ageGroups, gender);
                        break;
                    case SearchType.ICD9:
                        searchResult = PatientEducationDbHelper.Instance.SearchByIcd9Code(searchCriteria, language, ageGroups, gender);
                        break;
                    case SearchType.Term:
                        searchResult = PatientEducationDbHelper.Instance.SearchByTerm(searchCriteria, language, ageGroups, gender);
                        break;
                    case SearchType.Title:
                        searchResult = PatientEducationDbHelper.Instance.SearchByTitle(searchCriteria, language, ageGroups, gender);
                        break;
                }

                if (searchResult == null)
                    return null;

                // Each returned document goes through ValidateDocument, which sets its
                // DoesFileExist flag before the array is handed back.
                foreach (PatientEducationDocument d in searchResult)
                {
                    ValidateDocument(d);
                }

                return searchResult;

            }
            catch (Exception ex)
            {
                // Any failure, including one from a helper query, is rethrown with the original
                // exception attached as the inner exception.
                throw new Exception("Fail to process package.", ex);
            }
        }


        /// <summary>
        /// Valdiates document and sets the DoesFileExist to True or False
        /// </summary>
        /// <param name="document"></param>
        /// <returns></returns>
        public bool ValidateDocument(PatientEducationDocument document)
        {
            try
            {
                // A null entry yields false and leaves nothing to mark.
                if (document == null)
                    return false;


                // Each non-null document is marked as existing, and true is returned.
                document.DoesFileExist = true;
                return document.DoesFileExist;

            }
            catch (Exception ex)
            {
                throw new Exception("Fail to validate template documents.", ex);
            }
        }
        /// <summary>
        /// Returns the full path of a document on the patient Ed. server.
        /// </summary>
        /// <returns>Full document path</returns>
        public string GetDocumentFullPath(string filename, PatientEducationDocument.DocumentLanguage language)
        {
            try
            {
                string path = string.Empty;


                // The server path is queried from the helper once per instance and then reused.
                if (_serverPath == string.Empty)
                {
                    _serverPath = PatientEducationDbHelper.Instance.GetPatientEducationServerPath();
                }
                // Example: a server path \\srv\pe and file a.htm give \\srv\pe\content\a.htm.
                path = String.Format(@"{0}\content\{1}", _serverPath, filename);

                return path;
            }
            catch (Exception ex)
            {
                throw new Exception("Fail to get document full path.", ex);
            }
        }

        /// <summary>
        /// Returns full patient document path from encounter document
        /// </summary>
        /// <param name="itemDescription">Name of document</param>
        /// <returns></returns>
        public string GetPatientDocumentPath(string encounterID, string itemDescription)
        {
            // Each empty result means no document: a missing description, an encounter id that is
            // not a Guid, or a helper lookup that does not return a Guid.
            if (itemDescription == null || itemDescription == string.Empty)
                return string.Empty;

            string tmpDocPath = String.Empty;
            Guid patient_edu_document_id = Guid.Empty;

            if (!Guid.TryParse(encounterID, out Guid enc_id))
                return "";

            // Finds which patient copy in the encounter carries this item description.
            string documentID = PatientEducationDbHelper.Instance.GetPatientDocumentID(encounterID, itemDescription);
            if (!Guid.TryParse(documentID, out patient_edu_document_id))
                return "";

            // The Guid overload below writes or opens the patient copy locally and returns its
            // file path.
            tmpDocPath = GetPatientDocumentPath(patient_edu_document_id);


            // The path is registered once so that later path-based lookups (the knowledgebase link
            // and the encounter membership check) can recover the ids. A repeated path keeps the
            // encounter id from its first registration.
            if (!_tempDocuments.ContainsKey(tmpDocPath))
            {
                _tempDocuments.Add(tmpDocPath, new TempDocument(patient_edu_document_id, encounterID));
            }

            return tmpDocPath;

        }
        /// <summary>
        /// Returns patient document from id. 
        /// </summary>
        /// <param name="docUniqueID"></param>
        /// <returns></returns>
        private string GetPatientDocumentPath(Guid documentID)
        {
            //Get the documentData
            string locFile = Path.GetTempFileName();
            // The temporary file created above is handed to OpenNew for new data and deleted in
            // the finally block whether or not opening succeeds.
            string documentPath = string.Empty;

            PatientEducationDataFileHelper fHelper = new PatientEducationDataFileHelper();
            PatientEducationDataDbHelper peHelper = new PatientEducationDataDbHelper();
            try
            {
                // Loads the stored patient copy data by its id through a separate data helper, not
                // the shared singleton.
                PatientEducationData peData = peHelper.GetDocument(documentID);
                // A missing data row is turned into an exception so the catch below reports it
                // together with the document id.
                if (peData == null)
                    throw (new Exception(documentID.ToString() + " Message: Unable to get Patient Education DocumentData."));

                // NewFile chooses between opening an already cached file and creating one from the
                // stored data through the temporary file.
                if (!peData.NewFile)
                {
                    fHelper.OpenExisting(peData);
				}
                else
                {
                    fHelper.OpenNew(peData, locFile);
                }
            }
            catch (Exception ex)
            {
                // The message is prefixed with the document id so callers can tell which document
                // failed.
                throw new Exception("\r\nPatientEducationDocumentID=" + documentID.ToString() + " Message: " + ex.Message);
            }
            finally
            {
                //task156630, 43365: Removing the attachment after opening it
                try
                {
                    // Errors while deleting the temporary file are ignored, so cleanup cannot
                    // replace the outcome of the open.
                    if (File.Exists(locFile))
                    {
                        File.Delete(locFile);
                    }
                }
                catch { }
                // The file path is captured before the helper is closed; if opening failed, this
                // still runs and the exception then continues to the caller.
                documentPath = fHelper.FileInfo.FullName;
                fHelper.Close(false);
            }


            return documentPath;

        }

        #endregion

        /// <summary>
        /// Returns document object for the given id. 
        /// </summary>
        /// <param name="id"></param>
        /// <returns></returns>
        public PatientEducationDocument GetDocument(Guid id)
        {
            // Looks up a document by its catalogue id through the shared helper.
            return PatientEducationDbHelper.Instance.GetDocument(id);
        }


        public PatientEducationDocument GetDocument(string filename)
        {
            // Same lookup, but keyed by file name.
            return PatientEducationDbHelper.Instance.GetDocument(filename);

        }


        /// <summary>
        /// Returns the knowledgebase web address for the given document path.
        /// </summary>
        /// <param name="filePath"></param>
        /// <returns></returns>
        public string GetHealthWiseKnowlegebasePath(string filePath)
        {
            try
            {


                string fileName = Path.GetFileNameWithoutExtension(filePath);
                PatientEducationDocument doc = null;

                if (filePath.ToLower().StartsWith("file:"))
                {
                    Uri uri = new Uri(filePath);
                    filePath = uri.LocalPath;
                }


                // Registered patient copies are resolved through their stored document id; any
                // other path falls back to a lookup by file name alone.
                if (_tempDocuments.ContainsKey(filePath))
                {
                    doc = PatientEducationDbHelper.Instance.GetDocumentFromPatientDocument(
                    _tempDocuments[filePath].Doc_id);
                }
                else
                {
                    doc = PatientEducationDbHelper.Instance.GetDocumentFromPatientDocument(
                            Path.GetFileName(filePath));
                }


                if (doc == null)
                {
                    // Null means no document is known for the path, which differs from the empty
                    // string returned when the document has no code.
                    return null;
                }

                // Both cached values are reloaded from preferences if either one is empty.
                if (_fileLocation == string.Empty || _url == string.Empty)
                {
                    Preferences pref = new Preferences(CurrentEnv.user_id);
                    string codesLocation = pref.Value(Preferences.Pref.PatientEducation.CodesFileLocation);
                    _fileLocation = codesLocation;
                    _url = pref.Value(Preferences.Pref.PatientEducation.WebUrl);

                    // The codes file is tried as given, then relative to the content path, then
                    // relative to the server path. The last candidate is kept even if missing, in
                    // which case GetKnowlegebaseCode returns empty.
                    if (!File.Exists(_fileLocation))
                    {
                        _fileLocation = Path.Combine(pref.Value(Preferences.Pref.PatientEducation.ContentPath), codesLocation);
                        if (!File.Exists(_fileLocation))
                        {
                            _fileLocation = Path.Combine(pref.Value(Preferences.Pref.PatientEducation.ServerPath), codesLocation);
                        }
                    }

                }

                // The document's file code is the key searched for in the codes file.
                string hwCode = this.GetKnowlegebaseCode(_fileLocation, doc.FileCode);

                if (hwCode != null && hwCode != string.Empty)
                {
                    // Example: base address X with codes "A1 B2 " gives "XA1 B2 ", including the
                    // trailing space left by GetKnowlegebaseCode.
                    return _url + hwCode;
                }



                return string.Empty;
            }
            catch (Exception ex)
            {
                // Any failure is reported as a new exception whose message includes the original
                // message.
                throw new Exception("\r\nUnable to get code." + ex.Message);
            }



        }

        private string GetKnowlegebaseCode(string fileLocation, string searchParam)
        {


            // A missing codes file yields an empty string rather than an error.
            if (!File.Exists(fileLocation))
            {
                return string.Empty;
            }

            List<string> documentcodes = new List<string>();

            string result = string.Empty;
            try
            {
                XmlDocument xmlDoc = new XmlDocument();
                // Clearing the resolver stops the loader from fetching external DTDs or entities
                // referenced by the file.
                xmlDoc.XmlResolver = null;
                xmlDoc.Load(fileLocation);
                // Selects Codeword elements under the GoToWeb_codes root whose PI.hwid child text
                // equals the search value.
                XmlNodeList nodeList = xmlDoc.SelectNodes("GoToWeb_codes/Codeword[PI.hwid='" + searchParam + "']");

                foreach (XmlNode aNode in nodeList)
                {
                    // Each match must carry a GotoWeb_CodeValue attribute; otherwise the null
                    // access is caught and wrapped below.
                    string code = aNode.Attributes["GotoWeb_CodeValue"].InnerText;
                    // Duplicate codes are skipped, and each new code is followed by a space.
                    // Example: matches X, Y, X give "X Y ".
                    if (!documentcodes.Contains(code))
                    {
                        documentcodes.Add(code);
                        result += code + " ";
                    }
                }



            }
            catch (Exception ex)
            {
                throw new Exception("\r\nUnable to get code." + ex.Message);
            }

            return result;

        }


        /// <summary>
        /// Returns an empty string on success or an error message on failure. It never throws,
        /// because every failure in the try block is caught and its message returned.
        /// </summary>
        public string PrintPatientDocument(string id)
        {
            try
            {

                Guid patient_document_id;

                if (!Guid.TryParse(id, out patient_document_id))
                    return "Unable to conver to guid patient education document id=" + id;

                // This also writes the patient copy locally, but unlike the encounter overload it
                // does not register the path in _tempDocuments.
                string docPath = GetPatientDocumentPath(patient_document_id);
                if (!File.Exists(docPath))
                    return "Unable to get document path for patient education document id =" + patient_document_id;

                // Printing happens later: the browser loads the file, and the DocumentCompleted
                // handler prints, audits and disposes it, so this method returns before anything
                // is printed.
                WebBrowser wb = new WebBrowser();
                wb.Url = new Uri(docPath);
                wb.DocumentCompleted += OnPrintDocument;


            }
            catch (Exception ex)
            {
                return ex.Message;
            }

            return string.Empty;
        }


        private void OnPrintDocument(object sender, WebBrowserDocumentCompletedEventArgs e)
        {
            (sender as WebBrowser).Print();

            // The document title is recorded as the printed document name.
            AuditPrint((sender as WebBrowser).DocumentTitle, false);

            (sender as WebBrowser).Dispose();

        }


        /// <summary>
        /// Recovers a document id from a path. A file named by a Guid is treated as a patient copy
        /// and looked up by that id; any other name is looked up as a file name.
        /// </summary>
        public string GetUniqDocIdFromPath(string docPath)
        {
            try
            {

                string uniq_doc_id = string.Empty;


                if (docPath.ToLower().StartsWith("file:"))
                {
                    Uri uri = new Uri(docPath);
                    docPath = uri.LocalPath;
                }


                string filename = Path.GetFileNameWithoutExtension(docPath);

                // Example: C:\cache\<guid>.htm parses as a Guid, while topic12.htm does not and is
                // looked up by its full name including the extension.
                if (Guid.TryParse(filename, out Guid id))
                {
                    uniq_doc_id = PatientEducationDbHelper.Instance.GetDocumentIdFromPatientDocument(id);
                }
                else
                {
                    string fileName = Path.GetFileName(docPath);
                    uniq_doc_id = PatientEducationDbHelper.Instance.GetDocumentIdFromFileName(fileName);

                }

                return uniq_doc_id;


            }
            catch (Exception ex)
            {
                throw ex;
            }

        }


        /// <summary>
        /// Determines if the document has been added in the current encounter. 
        /// </summary>
        /// <param name="enconterID"></param>
        /// <param name="uniq_doc_id"></param>
        /// <returns></returns>
        public bool DoesPatientDocExistsInEncounter(
            string enconterID,
            string uniq_doc_id,
            string filePath)
        {
            try
            {
                bool result = false;

                // The same file: URI conversion as above, needed so the path matches the keys of
                // _tempDocuments.
                if (filePath.ToLower().StartsWith("file:"))
                {
                    Uri uri = new Uri(filePath);
                    filePath = uri.LocalPath;
                }


                string filename = Path.GetFileNameWithoutExtension(filePath);

                // A Guid file name marks a patient copy, and only the in-memory list is checked. A
                // copy registered under another encounter, or never registered, yields false.
                if (Guid.TryParse(filename, out _))
                {

                    if (_tempDocuments.ContainsKey(filePath) && _tempDocuments[filePath].Enc_id == enconterID)
                        return true;
                }
                else
                {
                    // An empty uniq_doc_id is derived from the path before the database check; a
                    // null value is passed through unchanged.
                    if (uniq_doc_id == string.Empty)
                    {
                        uniq_doc_id = GetUniqDocIdFromPath(filePath);
                    }
                    result = PatientEducationDbHelper.Instance.DoesPatientDocExistsInEncounter(enconterID, uniq_doc_id);
                }
                return result;
            }
            catch (Exception ex)
            {
                throw ex;
            }

        }

        public void DeleteTempDocuments()
        {
            try
            {
                PatientEducationDataFileHelper fHelper = new PatientEducationDataFileHelper();
                string tmpPath = fHelper.CachePath;

                // Only keys under the file helper's cache path are deleted, so files elsewhere are
                // left on disk; errors on individual deletes are ignored.
                foreach (string tDocKey in _tempDocuments.Keys)
                {

                    if (tDocKey.StartsWith(tmpPath))
                    {
                        if (File.Exists(tDocKey))
                        {
                            try
                            {
                                File.Delete(tDocKey);
                            }
                            catch { }
                        }
                    }
                }
                // The list is replaced after the loop rather than cleared inside it, because
                // changing the collection while enumerating its keys would throw. Entries outside
                // the cache path are dropped as well.
                _tempDocuments = new SortedList<string, TempDocument>();
            }
            catch { }
        }


        /// <summary>
        /// Check Product 37 license status
        /// </summary>
        /// <returns></returns>
        public bool UserHasLicense()
        {
            Preferences pref = new Preferences(CurrentEnv.user_id);

			string allowWithoutLicense = pref.Value(Preferences.Pref.PatientEducation.AllowWithoutLicense);

            // A preference value of exactly "1" skips the license check entirely; any other value,
            // including empty, requires it.
            if (allowWithoutLicense != "1")
            {
                //validate the license
                MITAREXMisc mmMisc = new MITAREXMisc();
                mmMisc.IniFileName = AppConfig.Instance.INI_FileName;
                mmMisc.User = CurrentEnv.user_id;

                NGEPMCDB db = new NGEPMCDB();
                db.MMMisc = mmMisc;
                // The database environment must be initialised before it is passed to the license
                // object.
                db.DBInitEnvironment(null, true);


                ZENREROLicense license = new ZENREROLicense(mmMisc, db);


                /// provider is what is checked in license for PE. *and this validation is consistent throughout all licensed
                /// GalraNo Products that offer per provider license validation. 
                bool valPass = true;
                try
                {
                    // The product check runs first, and the value used below is the result of the
                    // per-provider check for the current provider id.
                    valPass = license.ValidateLicense(GalraNo.Shared.Licensing.License.Product.ngPatientEducation);
                    valPass = license.ValidateID(Product.ngPatientEducation, Limit.ngPATEDProvider, CurrentEnv.provider_id);
                    if (!valPass)
                    {
                        MessageBox.Show("You are not licensed to run Patient Education", "License Message", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                        return false;
                    }
                }
                catch (Exception ex)
                {
                    // An exception from either check is shown and treated as not licensed, so the
                    // caller receives false instead of an error.
                    MessageBox.Show("Patient Education License check error.\n\nReason: " + ex.Message, "License Message", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                    return false;
                }
            }
            return true;
        }


        /// <summary>
        /// Types of searches available in the application
        /// </summary>
        public enum SearchType
        {
            ICD9,
            CPT,
            Title,
            Term
        }
    }

    /// <summary>
    /// Value stored per path in _tempDocuments: the patient copy's id and its encounter id as text,
    /// compared by exact string equality in DoesPatientDocExistsInEncounter.
    /// </summary>
    public class TempDocument
    {
        public Guid Doc_id;
        public string Enc_id = string.Empty;
        public TempDocument(Guid doc_id, string enc_id)
        {
            this.Doc_id = doc_id;
            this.Enc_id = enc_id;
        }
    }
}
