using System;
using System.Data;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Reflection;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Common;
using System.IO;
using GalraNo.EMR.Security;
using GalraNo.Dialogs;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Data;
using GalraNo.BusinessEntity;
using GalraNo.Dialogs.PharmacyDownload.View;
using GalraNo.Core.Utilities;

namespace GalraNo.Dialogs.Fax
{
    /// <summary>
    /// This class is exposed to COM under this ProgID and GUID, so changing the public members
    /// changes what COM callers can use.
    /// </summary>
    [Guid("80A95FA8-2812-4496-A8B3-B21492B6F4D0")]
    [ClassInterface(ClassInterfaceType.None)]
    [ProgId("GalraNo.Fax.FaxDialog")]
    public class FaxDialog : _FaxDialog, IDisposable
    {
        private const string DEFAULT_COVER_PAGE = "cover1.pg";
        /// <summary>
        /// These are permission positions passed to the security token's OperationAllowed call.
        /// </summary>
        private const int PERM_POS_FAX_DOCUMENT = 42;
        private const int PERM_POS_FAX_MEDICATION = 36;
        private const int PERM_POS_FAX_EYEGLASS = 635;
        private const int PERM_POS_FAX_ACCESSORY = 636;
        private const int PERM_POS_FAX_CONTACT = 637;
        private const int PERM_POS_FAX_STATUS_MULTI_USER = 638;
        private const int PERM_POS_FAX_UPDATE_NUMBER = 739;
        private const int PERM_POS_FAX_IMAGE = 675;
        private const int PERM_POS_FAX_EDIT_AREA_CODE = 769;
        private const int PERM_POS_FAX_PAT_EDUCATION = 906;
        private const int PERM_POS_FAX_LAB_ORDERS = 836;
        private const int PERM_POS_FAX_EXTERNAL_DOCUMENT = 164;

        private Address mcAddress;
        private string msFaxNumber;
        private string msFromName;
        private string msFromEnterpriseName;
        private string msComments;
        private string msUserId;
        private string msUniqueFaxID;
        private string msConnectionString;
        private bool mbLongDistanceCall;
        private bool mbUseCoverPage;
        private string msEnterpriseID;
        private string msPracticeID;
        private string msLocationID;
        private int msPerformingEntityID;
        private bool mbStepFaxDialog;
        private bool mbStepAddRecord;
        private string msPatientRecordID;
        private FaxInfoFile mcInfoFile;
        private bool mbPrefsLoaded;
        private string msEncID;
        private string msToEnterpriseName;
        private bool mbShowOptikLocationsOnly;
        private SecuritySettings mtSecurity;
        private PreferenceSettings mtPreferences;

        /// <summary>
        /// ResetValues(true) clears every field. It also leaves mbPrefsLoaded false, so the first
        /// OpenConnection loads the preferences.
        /// </summary>
        public FaxDialog()
            : base()
        {
            mtSecurity = new SecuritySettings();
            mtPreferences = new PreferenceSettings();
            mbShowOptikLocationsOnly = false;
            ResetValues(true);
        }

        public void Dispose()
        {
        }

        /// <summary>
        /// Added to correspond with visual basic version.
        /// Method is considered obsolete. 
        /// </summary>
        [Obsolete("This method is now obsolete and all calls to it should be removed", false)]
        public void Close()
        {
        }

        /// <summary>
        /// The + name of the person the fax is to.
        /// Record must be created first with showSendFaxDialog
        /// </summary>
        public string ToName
        {
            get
            {
                // mcInfoFile is null until a send method creates it, so this property throws
                // before that happens.
                return mcInfoFile.ToName;
            }
            set
            {
                mcInfoFile.ToName = value;
            }
        }

        /// <summary>
        /// First line of the address the record is going to.
        /// Record must be created first with showSendFaxDialog
        /// </summary>
        public string AddressLine1
        {
            get
            {
                return mcAddress.AddressLine1;
            }
            set
            {
                mcAddress.AddressLine1 = value;
            }
        }

        /// <summary>
        /// Second line of the address the record is going to.
        /// Record must be created first with showSendFaxDialog
        /// </summary>
        public string AddressLine2
        {
            get
            {
                return mcAddress.AddressLine2;
            }
            set
            {
                mcAddress.AddressLine2 = value;
            }
        }

        /// <summary>
        /// The City the record is going to.
        /// Record must be created first with showSendFaxDialog
        /// </summary>
        public string City
        {
            get
            {
                return mcAddress.City;
            }
            set
            {
                mcAddress.City = value;
            }
        }

        /// <summary>
        /// The State the record is going to.
        /// Record must be created first with showSendFaxDialog
        /// </summary>
        public string State
        {
            get
            {
                return mcAddress.State;
            }
            set
            {
                mcAddress.State = value;
            }
        }

        /// <summary>
        /// The Zip code the record is going to.
        /// Record must be created first with showSendFaxDialog
        /// </summary>
        public string Zip
        {
            get
            {
                return mcAddress.Zip;
            }
            set
            {
                mcAddress.Zip = value;
            }
        }

        /// <summary>
        /// The practice that the fax record is from.
        /// </summary>
        public string PracticeID
        {
            get
            {
                return msPracticeID;
            }
            set
            {
                msPracticeID = value;
            }
        }

        /// <summary>
        /// The enterprise that the fax record is from.
        /// </summary>
        public string EnterpriseID
        {
            get
            {
                return msEnterpriseID;
            }
            set
            {
                msEnterpriseID = value;
            }
        }

        /// <summary>
        /// The performing entity that the fax is from.
        /// </summary>
        public string LocationID
        {
            get
            {
                return msLocationID;
            }
            set
            {
                // Ids are stored in upper case, which keeps them consistent with the upper-case
                // GUIDs created here. Setting null throws.
                msLocationID = value.ToUpper();
            }
        }

        public int PerformingEntityID
        {
            get
            {
                return msPerformingEntityID;
            }
            set
            {
                msPerformingEntityID = value;
            }
        }
        /// <summary>
        /// The fax number that record was sent to.
        /// Record must be created first with showSendFaxDialog
        /// </summary>
        public string FaxNumber
        {
            get
            {
                // Before a fax is set up, the number is kept in msFaxNumber. After that it lives
                // on the info file, so the same property reads from two places.
                if (mcInfoFile == null)
                    return msFaxNumber;

                return mcInfoFile.ToFax;
            }
            set
            {
                if (mcInfoFile != null)
                    mcInfoFile.ToFax = value;
                else
                    msFaxNumber = value;
            }
        }

        /// <summary>
        /// The user name of the person sending the fax
        /// </summary>
        public string FromUserName
        {
            get
            {
                return msFromName;
            }
            set
            {
                msFromName = value;
            }
        }

        /// <summary>
        /// The enterprise name that the person sending the fax belongs to.
        /// </summary>
        public string FromEnterpriseName
        {
            get
            {
                return msFromEnterpriseName;
            }
            set
            {
                msFromEnterpriseName = value;
            }
        }

        /// <summary>
        /// Comments that are intended for the person the record is going to.
        /// </summary>
        public string Comments
        {
            get
            {
                return msComments;
            }
            set
            {
                msComments = value;
            }
        }

        /// <summary>
        /// True if the number that record is going to is a toll number.
        /// </summary>
        public bool LongDistanceCall
        {
            get
            {
                return mbLongDistanceCall;
            }
            set
            {
                mbLongDistanceCall = value;
            }
        }

        /// <summary>
        /// True if the area code rules should be applied to the number that the record is going to.
        /// </summary>
        public bool UseAreaCodeRules
        {
            get { return mtPreferences.UseAreaCodeRules; }
            set { mtPreferences.UseAreaCodeRules = value; }
        }

        /// <summary>
        /// True if the cover page should be used.
        /// </summary>
        public bool UseCoverPage
        {
            get
            {
                return mbUseCoverPage;
            }
            set
            {
                mbUseCoverPage = value;
            }
        }

        /// <summary>
        /// The UserID of the user that of the person sending the fax
        /// </summary>
        public string UserID
        {
            get
            {
                return msUserId;
            }
            set
            {
                msUserId = value;
            }
        }

        /// <summary>
        /// The FaxId of the record that was created with showSendFaxDialog
        /// </summary>
        public string UniqueFaxID
        {
            get
            {
                return msUniqueFaxID;
            }
            set
            {
                msUniqueFaxID = value.ToUpper();
            }
        }

        /// <summary>
        /// ConnectionString for the database we should use
        /// </summary>
        public string ConnectionString
        {
            get
            {
                return msConnectionString;
            }
            set
            {
                msConnectionString = value;
            }
        }

        /// <summary>
        /// The path where we should save our outgoing data.
        /// </summary>
        public string FaxQueuePath
        {
            get
            {
                return mtPreferences.FaxQueuePath;
            }
        }

        public string PatientRecordID
        {
            get
            {
                return msPatientRecordID;
            }
            set
            {
                msPatientRecordID = value.ToUpper();
            }
        }
        public string EncID
        {
            get
            {
                // Ids are handed out in upper case. msEncID starts out as an empty string, and
                // this getter throws if null was assigned to it.
                return msEncID.ToUpper();
            }
            set
            {
                msEncID = value;
            }
        }
        public string ToEnterpriseName
        {
            get
            {
                return msToEnterpriseName;
            }
            set
            {
                msToEnterpriseName = value;
            }
        }
        public bool ShowOptikLocationsOnly
        {
            get
            {
                return mbShowOptikLocationsOnly;
            }
            set
            {
                mbShowOptikLocationsOnly = value;
            }
        }

        private FaxDocumentInfo[] m_faxDocuments;
        public FaxDocumentInfo[] FaxDocuments
        {
            get { return m_faxDocuments; }
            set { m_faxDocuments = value; }
        }

        #region Permissions

        /// <summary>
        /// Permission Note: This permission is now handled internally.  Calls to these members need to be removed.
        /// </summary>
        [Obsolete("Permission checking is now handled internally.  Please remove these properties from your code.", false)]
        public bool MultiUserSearch
        {
            get
            {
                return mtSecurity.MultiUserSearch;
            }
            set
            {
                // purposefully left blank
            }
        }
        
        [Obsolete("Permission checking is now handled internally.  Please remove these properties from your code.", false)]
        public bool FaxDocument
        {
            get
            {
                return mtSecurity.FaxDocument;
            }
            set
            {
                // purposefully left blank
            }
        }

        /// <summary>
        /// Permission Note: This permission is now handled internally.  Calls to these members need to be removed.
        /// </summary>
        [Obsolete("Permission checking is now handled internally.  Please remove these properties from your code.", false)]
        public bool FaxMedication
        {
            get
            {
                return mtSecurity.FaxMedication;
            }
            set
            {
                // purposefully left blank
            }
        }

        /// <summary>
        /// Permission Note: This permission is now handled internally.  Calls to these members need to be removed.
        /// </summary>
        [Obsolete("Permission checking is now handled internally.  Please remove these properties from your code.", false)]
        public bool FaxEyeglass
        {
            get
            {
                return mtSecurity.FaxEyeglass;
            }
            set
            {
                // purposefully left blank
            }
        }

        /// <summary>
        /// Permission Note: This permission is now handled internally.  Calls to these members need to be removed.
        /// </summary>
        [Obsolete("Permission checking is now handled internally.  Please remove these properties from your code.", false)]
        public bool FaxAccessory
        {
            get
            {
                return mtSecurity.FaxAccessory;
            }
            set
            {
                // purposefully left blank
            }
        }

        /// <summary>
        /// Permission Note: This permission is now handled internally.  Calls to these members need to be removed.
        /// </summary>
        [Obsolete("Permission checking is now handled internally.  Please remove these properties from your code.", false)]
        public bool FaxContact
        {
            get
            {
                return mtSecurity.FaxContact;
            }
            set
            {
                // purposefully left blank
            }
        }

        /// <summary>
        /// Permission Note: This permission is now handled internally.  Calls to these members need to be removed.
        /// </summary>
        [Obsolete("Permission checking is now handled internally.  Please remove these properties from your code.", false)]
        public bool FaxNote
        {
            get
            {
                return mtSecurity.FaxNote;
            }
            set
            {
                // purposefully left blank
            }
        }
        #endregion

        /// <summary>      
        /// Shows a dialog to search for DESTINATION pharmacies.
	    /// Returns a string containing the NCPDP for the pharmacy.
        /// This string will be empty if the dialog is canceled, or if the error
        /// occurs in the method
        /// </summary>
        /// <returns></returns>
        public string ShowSearchPharmacyDialog()
        {
            return this.ShowSearchPharmacyDialog(string.Empty);
        }

        /// <summary>
        /// Opens the Search destination pharmacies
        /// </summary>
        /// <param name="sPatientId">Patient Id for whome pharmacy should be searched</param>
        /// <returns>Returns NCPDP code of the selected pharmacy</returns>
        public string ShowSearchPharmacyDialog(string sPatientId)
        {
            string sNCPDP = string.Empty;
            try
            {
                int userId = 0;
                // A UserID that is not numeric gives userId 0 instead of an error.
                int.TryParse(UserID, out userId);
                PharmacyDestinationSearch_View dlgSearch = new PharmacyDestinationSearch_View(userId, msPracticeID, sPatientId, false);
                // Only the first search result is used. The dialog returns an empty string on
                // cancel, on null results, or on any error.
                dlgSearch.SearchType = DestinationPharmacySearchTypeEnum.Generic;
                dlgSearch.AutoPopulate = true;
                if (dlgSearch.ShowDialog() == System.Windows.Forms.DialogResult.OK && dlgSearch.SearchResults != null)
                {
                    SearchResult oPharmacy = dlgSearch.SearchResults[0];
                    sNCPDP = oPharmacy.ID;
                }
                return sNCPDP;
            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "Pharmacy Search returned an error.");
                return string.Empty;
            }
        }

        /// <summary>
        /// Shows the send fax dialog.
	    /// Recipients list will be filtered by PersonID if one is given.
        /// Type must be of enumFaxFileType.
        /// FaxType must be oneof enumFaxType.
        ///     The fax will be sent as the enumFaxType specified.
        ///     If this is not the type of record id you are
        ///     sending, DO NOT USE THIS SETTING.  Doing so will
        ///     result in the fax being drawn incorrectly.  If no
        ///     generic, only use Fax_All.
        /// DefaultDestination must be one of enumFaxDestination.
        /// Will achor to destination if possible, otheriwse, will
        /// achor to fax numbers list.  Destination included
        /// pharmacies, Contacts, and Physician Offices.
        /// Returns a bool, true indicating the result was successful.
        /// Record will still need to be generated and sent with
        /// AddToFaxResult and SendFax
        /// </summary>
        /// <param name="PersonID">ID of Person the document pertains to.</param>
        /// <param name="Type">Type of file that will be sent if sent.</param>
        /// <param name="FaxForType">Whole document inspires this type of fax.</param>
        /// <param name="DefaultDestination">Type of address book to quick jump to in dialog.</param>
        /// <returns>
        /// Returns a bool, true indicating the result was successful.
        /// Record will still need to be generated and sent with
        /// AddToFaxResult and SendFax
        /// </returns>
        public bool ShowSendFaxDialog(string FileName, string PersonID, enumFaxFileType FileType, enumFaxType FaxType, enumFaxDestination DefaultDestination)
        {
            if (!ValidateFaxType(FaxType))
                return false;

            bool bResult = false;

            // Open a connection with the current user.
            OpenConnection(msUserId);

            // Handling the case that the EMR sends a null for this value.
            if (msToEnterpriseName == null)
                msToEnterpriseName = string.Empty;

            try
            {
                SendDialog dlgSend = new SendDialog(PersonID.ToUpper(), msPracticeID, msUserId, DefaultDestination, msToEnterpriseName, this.mbShowOptikLocationsOnly);
                dlgSend.FaxPreferences = mtPreferences;
                dlgSend.FileType = FileType;
                dlgSend.FaxType = FaxType;
                dlgSend.PatientRecordID = msPatientRecordID;
                dlgSend.FromEnterpriseName = msFromEnterpriseName;
                dlgSend.FromUserName = msFromName;
                dlgSend.EnterpriseID = msEnterpriseID;
                dlgSend.PerformingEntityID = msPerformingEntityID;
                dlgSend.ToEnterpriseName = msToEnterpriseName;
                dlgSend.EncounterID = msEncID;
                dlgSend.Address = mcAddress;
                dlgSend.Security = mtSecurity;

                if (dlgSend.ShowDialog() == DialogResult.OK)
                {
                    mbStepFaxDialog = true;

                    // If the user selected to fax multiple physician
                    // offices, there could be multiple items to be processed
                    // in the collection.
                    if (dlgSend.IsPatientPhysiciansSelected)
                    {
                        // For each info file in the list, send and process
                        // them. This way each Fax id will be set and insert in the fax result
                        foreach (FaxInfoFile oFileList in dlgSend.InfoFileList)
                        {
                            // Guarantee we have unique ID
                            msUniqueFaxID = Guid.NewGuid().ToString().ToUpper();
                            // Set the fax id of the new fax
                            oFileList.FaxId = msUniqueFaxID;
                            // SendFax(string) and AddToFaxResult read mcInfoFile, so it must point
                            // at the current office before they are called.
                            mcInfoFile = oFileList;

                            // The && binds more tightly than ||. This reads as: a file name is
                            // given, or there is at least one document. With neither, no record is
                            // created and no fax is sent, yet the method still returns true.
                            if (FileName != string.Empty || FaxDocuments != null && FaxDocuments.Length > 0)
                            {
                                if (!AddToFaxResult())
                                    return false;

                                // Send the fax
                                if (!SendFax(FileName))
                                    return false;
                            }
                        }
                    }
                    else
                    {
                        // Guarantee we have unique ID
                        if (msUniqueFaxID == string.Empty)
                            msUniqueFaxID = Guid.NewGuid().ToString().ToUpper();

                        // Save reference to the new info file
                        dlgSend.InfoFile.FaxId = msUniqueFaxID;
                        mcInfoFile = dlgSend.InfoFile;

                        // Make sure we save any changes to the address
                        mcAddress = dlgSend.Address;

                        // Generate a new fax and send it.
                        if (FileName != string.Empty || FaxDocuments != null && FaxDocuments.Length > 0)
                        {
                            if (!AddToFaxResult())
                                return false;

                            // Send the fax
                            if (!SendFax(FileName))
                                return false;
                        }
                    }

                    bResult = true;
                }
            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "Error faxing record.");
            }

            return bResult;
        }

        /// <summary>
        /// Shows the fax status dialog.
        /// This is allways shown at the same place.
        /// </summary>
        /// <param name="SearchDefault">The faxes that should show in the result.</param>
        public void ShowFaxStatusDialog(enumFaxType SearchDefault)
        {
            // Open a connection with the current user.
            OpenConnection(msUserId);

            StatusDialog dlgStatus = new StatusDialog(SearchDefault, msPracticeID, msUserId, msEnterpriseID, this.mbShowOptikLocationsOnly);
            // Copy over our preferences
            dlgStatus.FaxPreferences = mtPreferences;
            dlgStatus.FromEnterpriseName = msFromEnterpriseName;
            dlgStatus.SecuritySettings = mtSecurity;

            dlgStatus.ShowDialog();
        }

        /// <summary>
        /// Writes the info file for the fax into the fax queue.
        /// </summary>
        /// <param name="InfoFile">Information file for the selected fax.</param>
        /// <returns>Returns true if the info file was written.</returns>
        private bool CreateFaxInfoFile(FaxInfoFile InfoFile)
        {
            return InfoFile.Write(mtPreferences.FaxQueuePath);
        }

        /// <summary>
        /// Creates an info file, that the fax service will pick up and process.
        /// This methods requires another call of AddToFaxResult to finalize
        /// the record generation.
        /// </summary>
        /// <param name="Filename">The document that will be sent as a fax. Must be an rtf, word, rpt, high edit, or tif file.</param>
        /// <returns></returns>
        /// <remarks>
        /// This must be called after AddToFaxResult() is called.
        /// </remarks>
        public bool SendFax(string Filename)
        {
            return SendFax(Filename, this.mcInfoFile);
        }

        /// <summary>
        /// Creates an info file, that the fax service will pick up and process.
        /// This methods requires another call of AddToFaxResult to finalize
        /// the record generation.
        /// </summary>
        /// <param name="Filename">The document that will be sent as a fax. Must be an rtf, word, rpt, high edit, or tif file.</param>
        /// <param name="InfoFile">Information file for the selected fax.</param>
        /// <returns></returns>
        private bool SendFax(string Filename, FaxInfoFile InfoFile)
        {
            // SendFax needs a committed fax_result row from AddToFaxResult. mbStepAddRecord is the
            // flag for that, and ResetValues clears it.
            bool bResult = false;

            // Make sure we are being called in the correct order
            if (!mbStepAddRecord)
            {
                Utility.ShowMessageBox("This method cannot be called before AddToFaxResult().", "Unable to add new fax record.", MessageBoxIcon.Hand);
                return false;
            }
            try
            {
                // For multidocument type fax, Filename is null
                if (InfoFile.PatientRecordType == enumFaxType.MultiDocument)
                {
                    // MultiDocument faxes ignore Filename. Each document that exists is copied to
                    // the queue as "<FaxId>_<n><ext>", with n counting up from 1. For example,
                    // "ABC_1.pdf" and "ABC_2.tif".
                    if (FaxDocuments != null && FaxDocuments.Length > 0)
                    {
                        int iCopied = 0;
                        foreach (FaxDocumentInfo file in FaxDocuments)
                        {
                            string filePath = file.FileName;
                            if (File.Exists(filePath))
                            {
                                iCopied++;
                                string extension = new FileInfo(filePath).Extension;
                                // The copy overwrites an existing file of the same name, so a
                                // second send with the same FaxId replaces the earlier queue
                                // files.
                                File.Copy(filePath, mtPreferences.FaxQueuePath + InfoFile.FaxId + "_" + iCopied.ToString() + extension, true);
                            }
                        }
                        // If any document is missing, the send is refused. Files already copied
                        // for this send stay in the queue folder, and the fax_result row stays as
                        // well.
                        if (FaxDocuments.Length != iCopied)
                        {
                            Utility.ShowMessageBox("Unable to fax multi document\n Some documents were not found.", "Unable to fax.", MessageBoxIcon.Hand);
                            return false;
                        }
                        // The info file records how many numbered files belong to this fax, so the
                        // count must equal FaxDocuments.Length.
                        InfoFile.FaxDocumentCount = FaxDocuments.Length;
                    }
                    else
                    {
                        Utility.ShowMessageBox("Unable to fax multi document\n No documents were selected.", "Unable to fax.", MessageBoxIcon.Hand);
                        return false;
                    }
                }
                else if (!string.IsNullOrEmpty(Filename))
                {
                    if (File.Exists(Filename))
                    { File.Copy(Filename, mtPreferences.FaxQueuePath + InfoFile.FaxId + GetExtension(), true); }
                    else
                    {
                        Utility.ShowMessageBox("Unable to find file: " + Filename + " \n Please make sure that " +
                            "it exists.", "Unable to copy file.", MessageBoxIcon.Hand);
                        return false;
                    }
                }
                else
                {
                    Utility.ShowMessageBox("No file was specified\n Please select a file to be faxed", "Unable to fax", MessageBoxIcon.Hand);
                    return false;
                }

                //Send the fax
                bResult = CreateFaxInfoFile(InfoFile);
                // Add Entry into audit
                AddToAudit();
            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "Unable to send fax.");
                bResult = false;
            }


            return bResult;
        }

        /// <summary>
        /// This method is used for sending faxes within the ENT.  It prevents
        /// a user from having to see the send fax dialog.  It still requires
        /// a fax file be given.  There must be no errors or this method will
        /// fail.
        /// </summary>
        /// <param name="sFaxNumber"></param>
        /// <param name="sLocationID"></param>
        /// <param name="sToName"></param>
        /// <param name="ToEnterprise"></param>
        /// <param name="sFromUserName"></param>
        /// <param name="sFromEnterpriseName"></param>
        /// <param name="sUseAreaCodeRules"></param>
        /// <param name="sLongDistanceCall"></param>
        /// <param name="sComments"></param>
        /// <param name="FileName"></param>
        /// <param name="PersonID"></param>
        /// <param name="sUseCoverPage"></param>
        /// <param name="FileType"></param>
        /// <param name="FaxType"></param>
        /// <returns></returns>
        public bool SendSilentFax(
            string sFaxNumber,
            string sLocationID,
            string sToName,
            string ToEnterprise,
            string sFromUserName,
            string sFromEnterpriseName,
            bool sUseAreaCodeRules,
            bool sLongDistanceCall,
            string sComments,
            string FileName,
            string PersonID,
            bool sUseCoverPage,
            enumFaxFileType FileType,
            enumFaxType FaxType
            )
        {
            if (!ValidateFaxType(FaxType))
                return false;

            OpenConnection(UserID);

            mcInfoFile = new FaxInfoFile();

            bool bResult = false;

            msUserId = UserID;
            msEnterpriseID = EnterpriseID;
            msPracticeID = PracticeID;
            msLocationID = sLocationID.ToUpper();
            msComments = sComments;
            msFromEnterpriseName = sFromEnterpriseName;
            msFromName = sFromUserName;
            msFaxNumber = sFaxNumber;
            // MultiDocument faxes keep whatever PatientRecordID holds. Their document ids come
            // from FaxDocuments, in the fax_xref rows.
            if (FaxType != enumFaxType.MultiDocument)
            {
                // PatientRecordID is read through its property and must not be null here, or
                // ToUpper throws. That exception is not caught inside this method.
                msPatientRecordID = PatientRecordID.ToUpper();
            }
            mbLongDistanceCall = sLongDistanceCall;
            mtPreferences.UseAreaCodeRules = sUseAreaCodeRules;

            // Setting this flag stands in for the dialog step, so that AddToFaxResult accepts the
            // call.
            mbStepFaxDialog = true;

            // Guarantee we have unique ID
            if (msUniqueFaxID == string.Empty)
                msUniqueFaxID = Guid.NewGuid().ToString().ToUpper();

            // File values into SendDialog codes reproduced here.
            mcInfoFile.DocumentType = FileType;
            mcInfoFile.PersonID = PersonID.ToUpper();
            mcInfoFile.UserId = msUserId;
            mcInfoFile.FromEnterpriseName = msFromEnterpriseName;
            mcInfoFile.FromUserName = msFromName;
            mcInfoFile.ToCompany = ToEnterprise;
            mcInfoFile.ToName = sToName;
            mcInfoFile.ToFax = msFaxNumber;

            // Process the cover page
            mcInfoFile.UseCoverPage = (mtPreferences.EnableFaxCoverPage && mtPreferences.SendFaxCoverPagebyDefault) || (mtPreferences.EnableFaxCoverPage && mtPreferences.RequireFaxCoverPage);
            if (mcInfoFile.UseCoverPage)
            {
                // Fill in the rest of the cover page
                mcInfoFile.ToComments = msComments;
                mcInfoFile.CoverPage = mtPreferences.FaxCoverPageFileName;
            }

            // Process the Area code and long distance settings
            mcInfoFile.DialAreaCode = mbLongDistanceCall;
            mcInfoFile.UseAreaCode = mtPreferences.UseAreaCodeRules;

            // Store reference to the PatientRecord
            mcInfoFile.PatientRecordID = msPatientRecordID;
            mcInfoFile.PatientRecordType = FaxType;
            mcInfoFile.FaxId = msUniqueFaxID;

            // The && binds more tightly than ||. So this sends when the fax is MultiDocument and
            // has documents, or when any file name is given. If neither holds, the method returns
            // false and writes nothing.
            if (FaxType == enumFaxType.MultiDocument && FaxDocuments != null && FaxDocuments.Length > 0 || FileName != string.Empty)
            {
                if (!AddToFaxResult())
                    return false;

                // Send the fax
                if (!SendFax(FileName))
                    return false;

                bResult = true;
            }


            return bResult;
        }

        /// <summary>
        /// This method is used for sending faxes within the ENT.  It prevents
        /// a user from having to see the send fax dialog.  It still requires
        /// a fax file be given.  There must be no errors or this method will
        /// fail.
        /// </summary>
        /// <param name="sFaxNumber"></param>
        /// <param name="sLocationID"></param>
        /// <param name="sToName"></param>
        /// <param name="ToEnterprise"></param>
        /// <param name="sFromUserName"></param>
        /// <param name="sFromEnterpriseName"></param>
        /// <param name="sUseAreaCodeRules"></param>
        /// <param name="sLongDistanceCall"></param>
        /// <param name="sComments"></param>
        /// <param name="FileName"></param>
        /// <param name="PersonID"></param>
        /// <param name="FileType"></param>
        /// <param name="FaxType"></param>
        /// <returns></returns>
        public bool SendSilentFaxWithoutFaxResult(
            string sFaxNumber,
            string sLocationID,
            string sToName,
            string ToEnterprise,
            string sFromUserName,
            string sFromEnterpriseName,
            bool sUseAreaCodeRules,
            bool sLongDistanceCall,
            string sComments,
            string FileName,
            string PersonID,
            enumFaxFileType FileType,
            enumFaxType FaxType
            )
        {
            if (!ValidateFaxType(FaxType))
                return false;

            OpenConnection(UserID);

            mcInfoFile = new FaxInfoFile();

            bool bResult = false;

            msUserId = UserID;
            msEnterpriseID = EnterpriseID;
            msPracticeID = PracticeID;
            msLocationID = sLocationID.ToUpper();
            msComments = sComments;
            msFromEnterpriseName = sFromEnterpriseName;
            msFromName = sFromUserName;
            msFaxNumber = sFaxNumber;
            if (FaxType != enumFaxType.MultiDocument)
            {
                msPatientRecordID = PatientRecordID.ToUpper();
            }
            mbLongDistanceCall = sLongDistanceCall;
            mtPreferences.UseAreaCodeRules = sUseAreaCodeRules;

            mbStepFaxDialog = true;

            // Guarantee we have unique ID
            if (msUniqueFaxID == string.Empty)
                msUniqueFaxID = Guid.NewGuid().ToString().ToUpper();

            // File values into SendDialog codes reproduced here.
            mcInfoFile.DocumentType = FileType;
            mcInfoFile.PersonID = PersonID.ToUpper();
            mcInfoFile.UserId = msUserId;
            mcInfoFile.FromEnterpriseName = msFromEnterpriseName;
            mcInfoFile.FromUserName = msFromName;
            mcInfoFile.ToCompany = ToEnterprise;
            mcInfoFile.ToName = sToName;
            mcInfoFile.ToFax = msFaxNumber;

            // Process the cover page
            mcInfoFile.UseCoverPage = (mtPreferences.EnableFaxCoverPage && mtPreferences.SendFaxCoverPagebyDefault) || (mtPreferences.EnableFaxCoverPage && mtPreferences.RequireFaxCoverPage);
            if (mcInfoFile.UseCoverPage)
            {
                // Fill in the rest of the cover page
                mcInfoFile.ToComments = msComments;
                mcInfoFile.CoverPage = mtPreferences.FaxCoverPageFileName;
            }

            // Process the Area code and long distance settings
            mcInfoFile.DialAreaCode = mbLongDistanceCall;
            mcInfoFile.UseAreaCode = mtPreferences.UseAreaCodeRules;

            // Store reference to the PatientRecord
            mcInfoFile.PatientRecordID = msPatientRecordID;
            mcInfoFile.PatientRecordType = FaxType;
            mcInfoFile.FaxId = msUniqueFaxID;

            // This variant never calls AddToFaxResult, so mbStepAddRecord must already be true
            // from an earlier call. Otherwise SendFax refuses to run, shows a message and returns
            // false.
            if (FileName != string.Empty)
            {
                // Send the fax
                if (!SendFax(FileName))
                    return false;

                bResult = true;
            }

            return bResult;
        }

        /// <summary>
        /// Adds the current document to the Fax Result table.  Marks its fax
        /// status as Pending.
        /// </summary>
        /// <returns>Returns true if the database was updated with the pending record.</returns>
        public bool AddToFaxResult()
        {
            return AddToFaxResult(false, enumFaxStatus.Pending);
        }

        /// <summary>
        /// Adds the current document to the Fax Result table.
        /// </summary>
        /// <param name="SkipProcedureCheck">If true, the method will not check if the ShowFaxStateDialog is called first.</param>
        /// <param name="FaxStatus">The status to add the record to.</param>
        /// <returns>Returns true if the database was updated.</returns>
        private bool AddToFaxResult(bool SkipProcedureCheck, enumFaxStatus FaxStatus)
        {
            // Writes one fax_result row, plus one fax_xref row per document for MultiDocument
            // faxes, in a single transaction. The commit is the last database step, so a failure
            // in either insert leaves nothing committed. mbStepAddRecord is set only after the
            // commit succeeds, which is what later allows SendFax to run.
            bool bResult = false;
            SmartDataTable dtFaxResult = null;
            ServerDateTime oServerTime = new ServerDateTime();

            //if call is being made programmatically, we don't need to call ShowSendFaxDialog first
            if (!SkipProcedureCheck && !mbStepFaxDialog)
            {
                Utility.ShowMessageBox("This method cannot be called before ShowSendFaxDialog().", "Unable to add new fax record.", MessageBoxIcon.Hand);
                return false;
            }

            // Make sure we have a unique id
            if (msUniqueFaxID == string.Empty)
                msUniqueFaxID = Guid.NewGuid().ToString().ToUpper();

            DatabaseClient oDbClient = null;
            try
            {
                oDbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
                oDbClient.BeginSmartTransaction(IsolationLevel.ReadUncommitted);

                // oDbClient was assigned by a constructor on the line above, so this test always
                // passes. A constructor that fails throws, and the catch handles that case.
                if (oDbClient != null)
                {
                    // Set up the db connection with a unique id and an empty SQL
                    dtFaxResult = new SmartDataTable("select fax_result_id, person_id, enterprise_id, practice_id, location_id, user_id, fax_id, to_name,  " +
                        "to_company, to_fax, to_comments, fax_status, year_sent, month_sent, day_sent, hour_sent,  " +
                        "minute_sent, second_sent, doc_id, doc_type, created_by, create_timestamp, modified_by,  " +
                        "modify_timestamp, to_address_line_1, to_address_line_2, to_zip, to_city, to_state, toll_ind, area_code_rules_ind, " +
                        "coverpage_ind, create_timestamp_tz, modify_timestamp_tz, enc_id " +
                        "FROM fax_result WHERE fax_result_id = '00000000-0000-0000-0000-000000000000'", oDbClient);
                    // Add our new record
                    SmartRow row = dtFaxResult.NewRow();

                    row["fax_result_id"] = new SmartValue(msUniqueFaxID);
                    row["enterprise_id"] = new SmartValue(msEnterpriseID);
                    row["practice_id"] = new SmartValue(msPracticeID);
                    row["location_id"] = new SmartValue(msLocationID);
                    row["user_id"] = new SmartValue(msUserId);
                    row["to_name"] = new SmartValue(mcInfoFile.ToName);
                    row["to_company"] = new SmartValue(mcInfoFile.ToCompany);
                    row["to_fax"] = new SmartValue(mcInfoFile.ToFax);
                    row["to_comments"] = new SmartValue(mcInfoFile.ToComments);
                    row["fax_status"] = new SmartValue(FaxStatus);
                    row["year_sent"] = new SmartValue(oServerTime.ServerTime.Year);
                    row["month_sent"] = new SmartValue(oServerTime.ServerTime.Month);
                    row["day_sent"] = new SmartValue(oServerTime.ServerTime.Day);
                    row["hour_sent"] = new SmartValue(oServerTime.ServerTime.Hour);
                    row["minute_sent"] = new SmartValue(oServerTime.ServerTime.Minute);
                    row["second_sent"] = new SmartValue(oServerTime.ServerTime.Second);
                    // An empty PatientRecordID is stored as Guid.Empty, so doc_id and person_id
                    // are never null in this row.
                    row["doc_id"] = (string.IsNullOrEmpty(mcInfoFile.PatientRecordID) ? new SmartValue(Guid.Empty) : new SmartValue(mcInfoFile.PatientRecordID));
                    row["doc_type"] = new SmartValue(mcInfoFile.PatientRecordType.ToString());
                    row["created_by"] = new SmartValue(msUserId);
                    row["modified_by"] = new SmartValue(msUserId);
                    row["to_address_line_1"] = new SmartValue(mcInfoFile.Address.AddressLine1);
                    row["to_address_line_2"] = new SmartValue(mcInfoFile.Address.AddressLine2);
                    row["to_city"] = new SmartValue(mcInfoFile.Address.City);
                    row["to_state"] = new SmartValue(mcInfoFile.Address.State);
                    row["to_zip"] = new SmartValue(mcInfoFile.Address.Zip);
                    row["person_id"] = string.IsNullOrEmpty(mcInfoFile.PersonID) ? new SmartValue(Guid.Empty) : new SmartValue(mcInfoFile.PersonID);
                    row["toll_ind"] = new SmartValue(mcInfoFile.DialAreaCode ? "Y" : "N");
                    row["area_code_rules_ind"] = new SmartValue(mcInfoFile.UseAreaCode ? "Y" : "N");
                    row["coverpage_ind"] = new SmartValue(mcInfoFile.UseCoverPage ? "Y" : "N");
                    row["create_timestamp_tz"] = new SmartValue(oServerTime.ReferenceId);
                    row["modify_timestamp_tz"] = new SmartValue(oServerTime.ReferenceId);
                    // enc_id falls back first to Guid.Empty as a string. If no encounter was set,
                    // the encounter of the first FaxDocuments entry replaces it.
                    row["enc_id"] = new SmartValue(string.IsNullOrEmpty(msEncID) ? Guid.Empty.ToString() : msEncID);
                    if (string.IsNullOrEmpty(msEncID) && FaxDocuments != null && FaxDocuments.Length >= 1)
                    {
                        // msEncId is null, the getting the encounter id
                        // from the first document.
                        row["enc_id"] = new SmartValue(FaxDocuments[0].EncounterId);
                    }

                    dtFaxResult.Add(row);
                    dtFaxResult.Update();

                    // if this is a multidocument then add the extra document to the cross reference table.
                    if (mcInfoFile.PatientRecordType == enumFaxType.MultiDocument && FaxDocuments != null)
                    {
                        // These parameter values only set up the parameter slots. Each loop pass
                        // overwrites all five values before it runs the insert.
                        SmartParam[] parameters = new SmartParam[]{
                            new SmartParam("@fax_result_id", Guid.Empty),
                            new SmartParam("@fax_id", 0),
                            new SmartParam("@doc_id", string.Empty),
                            new SmartParam("@doc_type", string.Empty),
                            new SmartParam("@enc_id", Guid.Empty)
                        };
                        using (DBCommand cmd = oDbClient.CreateDBCommand("INSERT INTO fax_xref (fax_result_id, fax_id, doc_id, doc_type, enc_id) VALUES(@fax_result_id, @fax_id, @doc_id, @doc_type, @enc_id)", parameters))
                        {
                            for (int index = 0; index < FaxDocuments.Length; index++)
                            {
                                ((IDataParameter)cmd.Parameters[0]).Value = new Guid(msUniqueFaxID);
                                ((IDataParameter)cmd.Parameters[1]).Value = index + 1;
                                ((IDataParameter)cmd.Parameters[2]).Value = FaxDocuments[index].DocumentId.ToString();
                                ((IDataParameter)cmd.Parameters[3]).Value = FaxDocuments[index].FaxType.ToString();
                                ((IDataParameter)cmd.Parameters[4]).Value = FaxDocuments[index].EncounterId;
                                cmd.ExecuteNonQuery();
                            }
                        }
                    }
                    oDbClient.CommitSmartTransaction();
                    bResult = true;

                    mbStepAddRecord = true;
                }
            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "Unable to add new fax record.");
                bResult = false;
            }
            finally
            {
                if (dtFaxResult != null) dtFaxResult.Dispose();
                if (oDbClient != null) oDbClient.Dispose();
            }

            return bResult;
        }

        /// <summary>
        /// Loads the Fax preferences.
        /// </summary>
        /// <param name="sUserID">The user's id whose preferences should be loaded.</param>
        private void LoadPreferences(string sUserID)
        {
            Preferences pFaxPreferences = null;
            try
            {
                // This reads the UserID property, not the sUserID argument. Callers pass either
                // msUserId or UserID, and both hold the same field.
                pFaxPreferences = new Preferences(UserID);
                //all Fax pref should be now stored in the Preferences table - 7/27/2006
                mtPreferences.FaxQueuePath = pFaxPreferences.Value(Preferences.Pref.Fax.FAX_QUEUE, string.Empty);
                // A trailing backslash is added so that the queue file names can be appended
                // straight onto the path. An empty preference becomes the path "\".
                if (!mtPreferences.FaxQueuePath.EndsWith(@"\"))
                    mtPreferences.FaxQueuePath += @"\";

                mtPreferences.FaxCoverPageFileName = pFaxPreferences.Value(Preferences.Pref.Fax.FAX_COVERPAGE_FNAME, string.Empty);
                // When the user preference is empty, the cover page name falls back to the
                // ngconfig.ini entry, and then to DEFAULT_COVER_PAGE.
                if (mtPreferences.FaxCoverPageFileName == string.Empty)
                {
                    //load this from ngconfig.ini
                    mtPreferences.FaxCoverPageFileName = ProfileWrapper.GetPrivateProfileString("Faxing", "FaxCoverPage", FaxDialog.DEFAULT_COVER_PAGE, "ngconfig.ini");
                }

                // A preference counts as true only when its exact value is "1". Any other value
                // reads as false. The defaults given are "1" for enable and send-by-default, "0"
                // for require, and empty for area code rules.
                mtPreferences.UseAreaCodeRules = (pFaxPreferences.Value(Preferences.Pref.Fax.FAX_AREACODE_RULES, string.Empty).ToLower() == "1" ? true : false);
                mtPreferences.EnableFaxCoverPage = (pFaxPreferences.Value(Preferences.Pref.Fax.FAX_ENABLE_COVERPAGE, "1").ToLower() == "1" ? true : false);
                mtPreferences.RequireFaxCoverPage = (pFaxPreferences.Value(Preferences.Pref.Fax.FAX_REQUIRE_COVERPAGE, "0").ToLower() == "1" ? true : false);
                mtPreferences.SendFaxCoverPagebyDefault = (pFaxPreferences.Value(Preferences.Pref.Fax.FAX_SEND_COVERPAGE, "1").ToLower() == "1" ? true : false);
                // mbPrefsLoaded stays false after a failure, so the next OpenConnection tries to
                // load the preferences again.
                mbPrefsLoaded = true;
            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "Unable to load Fax Preferences.");
            }
        }

        /// <summary>
        /// Called before any other operations.  Sets up the database
        /// connection, except in SendDialog.ShowDialog.
        /// </summary>
        /// <param name="sUserID">The ID of the user currently logged in.</param>
        private void OpenConnection(string sUserID)
        {
            // Each step runs only if its value is still empty or not yet loaded. Security, though,
            // is reloaded on every call. Every public fax entry point except the temp and delete
            // helpers calls this first.
            try
            {
                //LoadPreferences if it has not been already
                if (!mbPrefsLoaded)
                    LoadPreferences(sUserID);

                // if these values are not set we will load them
                if (msFromName == string.Empty)
                    LoadUserName();

                if (msFromEnterpriseName == string.Empty)
                    LoadEnterpriseName();

                SetSecurity(sUserID);
            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "Unable to open database connection.");
            }
        }

        /// <summary>
        /// Helper to add an item to the audit.
        /// </summary>
        private void AddToAudit()
        {
            // Audit failures are reported but not passed back to the caller. A fax that is already
            // queued still counts as sent.
            SmartDataTable dtAudit = null;
            DatabaseClient oDbClient = null;
            try
            {
                oDbClient = new DatabaseClient(InstanceMgr.ProcessInstance);

                if (oDbClient != null)
                {
                    string sql = "SELECT uniq_id, person_id, user_id, enc_id, file_id, description, operation_type, send_to, enterprise_id, practice_id, audit_timestamp, fax_number, audit_timestamp_tz " +
                        "FROM audit_fax_print WHERE uniq_id = '00000000-0000-0000-0000-000000000000' ";
                    dtAudit = new SmartDataTable(sql, oDbClient);

                    SmartRow row = dtAudit.NewRow();

                    row["uniq_id"] = new SmartValue(Guid.NewGuid());
                    row["person_id"] = string.IsNullOrEmpty(mcInfoFile.PersonID) ? new SmartValue(Guid.Empty) : new SmartValue(mcInfoFile.PersonID);
                    row["user_id"] = new SmartValue(msUserId);
                    // Unlike fax_result, the audit stores a missing encounter as DBNull rather
                    // than Guid.Empty.
                    row["enc_id"] = string.IsNullOrEmpty(msEncID) ? new SmartValue(DBNull.Value) : new SmartValue(msEncID);
                    row["file_id"] = new SmartValue(mcInfoFile.PatientRecordID);
                    row["description"] = new SmartValue(mcInfoFile.ToComments);
                    // Underscores in the fax type name become spaces. For example, a type named
                    // Lab_Order gives the text "Fax Lab Order".
                    row["operation_type"] = new SmartValue(string.Format("Fax {0}", mcInfoFile.PatientRecordType.ToString().Replace('_', ' ')));
                    row["send_to"] = new SmartValue(mcInfoFile.ToName);
                    row["enterprise_id"] = new SmartValue(msEnterpriseID);
                    row["practice_id"] = new SmartValue(msPracticeID);
                    row["fax_number"] = new SmartValue(mcInfoFile.ToFax);
                    row["audit_timestamp"] = SmartValue.GetDate();
                    row["audit_timestamp_tz"] = new SmartValue(new ServerDateTime().ReferenceId);
                    dtAudit.Add(row);
                    dtAudit.Update();
                }

            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "Unable to add new audit record.");
            }
            finally
            {
                if ((oDbClient != null)) oDbClient.Dispose();
                if ((dtAudit != null))
                {
                    dtAudit.Dispose();
                }
            }
        }

        /// <summary>
        /// Returns the user's temp folder.
        /// </summary>
        /// <returns>Returns the user's temp folder.</returns>
        public string GetUserTempFolder()
        {
            string sPath = string.Empty;

            try
            {
                sPath = Path.GetTempPath();
            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "Unable to get temp folder.");
            }

            return sPath;
        }

        /// <summary>
        /// Helper method to get the name of a valid temp file.
        /// </summary>
        /// <returns>Returns the full name of a temp file.</returns>
        public string GetTempFaxFileName()
        {
            // Make sure we have a unique id
            if (msUniqueFaxID == string.Empty)
                msUniqueFaxID = Guid.NewGuid().ToString().ToUpper();

            // The same fax id names both the temp file and, later, the queue files and the
            // fax_result row. Calling this first fixes the id for the next send.
            return GetUserTempFolder() + msUniqueFaxID + ".tmp";
        }

        /// <summary>
        /// Deletes a temp file.
        /// </summary>
        /// <param name="FileName">Path to the temp file to be deleted.</param>
        /// <returns>Returns true if the delete suceeded.</returns>
        public bool DeleteTempFile(string FileName)
        {
            try
            {
                // A missing file counts as a successful delete.
                if (File.Exists(FileName))
                    File.Delete(FileName);

                return true;
            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "Unable to delete file.");
            }

            return false;
        }

        /// <summary>
        /// Deletes an existing Fax Result record.
        /// This should be called if the fax failed to send to delete the created
        /// fax result.  Must be called after the current Fax ID is set.
        /// </summary>
        /// <returns>Returns true if the fax result row is deleted.</returns>
        public bool DeleteFaxRecord()
        {
            bool bDeleted = false;
            DatabaseClient oDbClient = null;

            try
            {
                oDbClient = new DatabaseClient(InstanceMgr.ProcessInstance);

                if (oDbClient != null)
                {
                    // This deletes only the fax_result row for the current msUniqueFaxID. It does
                    // not touch fax_xref rows or queue files. It returns true even when no row
                    // matched.
                    oDbClient.ExecuteNonQuery("DELETE FROM fax_result WHERE fax_result_id = @fax_result_id", new SmartParam[] { new SmartParam("@fax_result_id", msUniqueFaxID) });
                    bDeleted = true;
                }

            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "Unable to delete file.");
                bDeleted = false;
            }
            finally
            {
                if (oDbClient != null) oDbClient.Dispose();
            }

            return bDeleted;
        }

        /// <summary>
        /// Helper to load the user name.
        /// This value should be pushed in from elsewhere to avoid
        /// constant lookups on this number.
        /// </summary>
        private void LoadUserName()
        {
            string sql = "SELECT first_name, last_name FROM user_mstr WHERE user_id = @user_id";
            SmartDataTable dtUser = null;
            DatabaseClient oDbClient = null;

            try
            {
                oDbClient = new DatabaseClient(InstanceMgr.ProcessInstance);

                if (oDbClient != null)
                {
                    dtUser = new SmartDataTable(sql, oDbClient, Concurrency.Pessimistic, new SmartParam[] { new SmartParam("@user_id", msUserId) });

                    // If the user has no row, msFromName stays empty and the lookup runs again on
                    // the next OpenConnection. If there are several rows, the last one wins.
                    foreach (DataRow row in dtUser.DataTable.Rows)
                    {
                        msFromName = row["first_name"].ToString() + " " + row["last_name"].ToString();
                    }
                }

            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "Unable to get user's name.");
            }
            finally
            {
                if ((oDbClient != null)) oDbClient.Dispose();
                if ((dtUser != null))
                {
                    dtUser.Dispose();
                }
            }
        }

        /// <summary>
        /// Helper method to load the user's enterprise name.
        /// </summary>
        private void LoadEnterpriseName()
        {
            string sql = "SELECT enterprise_name FROM enterprise WHERE enterprise_id = @enterprise_id";
            SmartDataTable dtEnterprise = null;
            DatabaseClient oDbClient = null;

            try
            {
                oDbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
                if (oDbClient != null)
                {
                    dtEnterprise = new SmartDataTable(sql, oDbClient, Concurrency.Pessimistic, new SmartParam[] { new SmartParam("@enterprise_id", msEnterpriseID) });

                    foreach (DataRow row in dtEnterprise.DataTable.Rows)
                        msFromEnterpriseName = row["enterprise_name"].ToString();
                }

            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "Unable to get enterprise name.");
            }
            finally
            {
                if ((oDbClient != null)) oDbClient.Dispose();
                if ((dtEnterprise != null))
                {
                    dtEnterprise.Dispose();
                }
            }
        }

        /// <summary>
        /// Resets all the saved values to empty strings or false.
        /// </summary>
        /// <remarks>
        /// Will not reset IsFirstPass variable if not told to.
        /// </remarks>
        private void ResetValues(bool FirstPass)
        {
            // Empty out the reference to the Address
            mcAddress = null;

            // Empty out the reference to the FaxInfoFile
            mcInfoFile = null;

            // Every send path reads mcAddress through the dialog or the properties, so it is
            // replaced straight away with an empty Address rather than left null.
            mcAddress = new Address();
            msFaxNumber = string.Empty;
            msFromName = string.Empty;
            msComments = string.Empty;
            msUniqueFaxID = string.Empty;
            msEnterpriseID = string.Empty;
            mbLongDistanceCall = false;
            // Clearing this also overwrites the area code rule from the loaded preferences.
            // LoadPreferences does not run again until mbPrefsLoaded is false.
            mtPreferences.UseAreaCodeRules = false;
            mbUseCoverPage = false;
            mbStepFaxDialog = false;
            mbStepAddRecord = false;
            msPatientRecordID = string.Empty;
            msEncID = string.Empty;
            msToEnterpriseName = string.Empty;

            if (FirstPass == true)
            {
                msUserId = string.Empty;
                msFromEnterpriseName = string.Empty;
                msConnectionString = string.Empty;
                msPracticeID = string.Empty;
                msLocationID = string.Empty;
                mtPreferences.FaxQueuePath = string.Empty;
                mbPrefsLoaded = false;
            }
        }

        /// <summary>
        /// Resets all the saved values to empty strings or false.
        /// </summary>
        private void ResetValues()
        {
            ResetValues(false);
        }

        private string GetExtension()
        {
            string sExtension = "";

            switch (mcInfoFile.DocumentType)
            {
                case enumFaxFileType.RTF:
                    sExtension = "rtf";
                    break;

                case enumFaxFileType.WORD:
                    sExtension = "doc";
                    break;

                case enumFaxFileType.RPT:
                    sExtension = "rpt";
                    break;

                case enumFaxFileType.HIGHEDIT:
                    sExtension = "hed";
                    break;

                case enumFaxFileType.TIF:
                    sExtension = "tif";
                    break;

                case enumFaxFileType.PDF:
                    sExtension = "pdf";
                    break;

                default:
                    throw new Exception("Unable to determine Fax File Type");
            }

            return ("." + sExtension);
        }

        public bool AddPendingFaxResult(
            string pharmacyname, string faxnum,
            string sAddressLine1,
            string sAddressLine2,
            string sCity,
            string sState,
            string sZip,
            string sPersonID,
            string toName,
            bool bLongDistance,
            bool bUseAreaCodeRules
            )
        {
            // a method to add a record for a particular fax without getting the file, sending it, etc.
            OpenConnection(msUserId);
            // Guarantee we have unique ID
            if (msUniqueFaxID == string.Empty)
                msUniqueFaxID = Guid.NewGuid().ToString().ToUpper();

            // Point to our new info file
            mcInfoFile = new FaxInfoFile();

            // Set up the values from the send dialog
            mcInfoFile.ToName = toName; //contact's name
            mcInfoFile.ToCompany = pharmacyname; // pharmacy's name
            mcInfoFile.ToFax = faxnum;
            mcInfoFile.ToComments = "";
            mcInfoFile.PatientRecordID = PatientRecordID;
            mcInfoFile.PatientRecordType = enumFaxType.Medication;
            mcInfoFile.Address.AddressLine1 = sAddressLine1;
            mcInfoFile.Address.AddressLine2 = sAddressLine2;
            mcInfoFile.Address.City = sCity;
            mcInfoFile.Address.State = sState;
            mcInfoFile.Address.Zip = sZip;
            mcInfoFile.PersonID = sPersonID; // patient id
            mcInfoFile.DialAreaCode = bLongDistance;
            mcInfoFile.UseAreaCode = bUseAreaCodeRules;
            mcInfoFile.UseCoverPage = (mtPreferences.EnableFaxCoverPage && mtPreferences.SendFaxCoverPagebyDefault) ||
                (mtPreferences.EnableFaxCoverPage && mtPreferences.RequireFaxCoverPage);

            // Add the fax status pending record.
            AddToFaxResult(true, enumFaxStatus.Pending);
            return true;
        }

        public bool AddExternalFax(string PersonID, enumFaxType FaxType)
        {
            bool bResult = false;

            if (!ValidateFaxType(FaxType))
                return false;

            OpenConnection(msUserId);

            // Guarantee we have unique ID
            if (msUniqueFaxID == string.Empty)
                msUniqueFaxID = Guid.NewGuid().ToString().ToUpper();

            // Point to our new info file
            mcInfoFile = new FaxInfoFile();
            mcInfoFile.PersonID = PersonID.ToUpper();
            mcInfoFile.FaxId = msUniqueFaxID;
            mcInfoFile.PatientRecordID = msPatientRecordID;
            mcInfoFile.PatientRecordType = FaxType;
            // "Unknown" fills in the recipient columns, because an external provider sends the fax
            // and no number is known here.
            mcInfoFile.ToName = "Unknown";
            mcInfoFile.ToFax = "Unknown";
            mcInfoFile.ToComments = "This item was faxed through an external fax provider.";

            // Add the fax status pending record.
            if (AddToFaxResult(true, enumFaxStatus.External))
            {
                // Add the item to the audit so we have a record that it was faxed out.
                AddToAudit();
                bResult = true;
            }

            return bResult;
        }

        private bool ValidateFaxType(enumFaxType FaxType)
        {
            // All is only a search filter for the status dialog and cannot be stored as the type
            // of one fax.
            if (FaxType == enumFaxType.All)
            {
                Utility.ShowMessageBox("\"All\" is not a valid fax type.", "Invalid fax type", MessageBoxIcon.Hand);
                return false;
            }

            return true;
        }

        private void SetSecurity(string sUserID)
        {
            try
            {
                Type t = null;
                object o = null;

                // The access token is a COM object created by ProgID and called late-bound.
                // LoginUser must run before any OperationAllowed query.
                t = Type.GetTypeFromProgID("GalraNo.Shared.UserSecurity.ZENREROUserAccessToken");
                o = Activator.CreateInstance(t);

                object[] oParms = new object[] { UserID, msPracticeID };
                t.InvokeMember("LoginUser", BindingFlags.InvokeMethod, null, o, oParms);

                // Each flag is read separately. A failed lookup leaves only that permission false
                // and does not stop the rest.
                mtSecurity.MultiUserSearch = GetPermission(PERM_POS_FAX_STATUS_MULTI_USER, sUserID, t, o);
                mtSecurity.FaxDocument = GetPermission(PERM_POS_FAX_DOCUMENT, sUserID, t, o);
                mtSecurity.FaxMedication = GetPermission(PERM_POS_FAX_MEDICATION, sUserID, t, o);
                mtSecurity.FaxEyeglass = GetPermission(PERM_POS_FAX_EYEGLASS, sUserID, t, o);
                mtSecurity.FaxAccessory = GetPermission(PERM_POS_FAX_ACCESSORY, sUserID, t, o);
                mtSecurity.FaxContact = GetPermission(PERM_POS_FAX_CONTACT, sUserID, t, o);
                // FaxNote is always allowed, without any lookup.
                mtSecurity.FaxNote = true;
                mtSecurity.FaxUpdateNumber = GetPermission(PERM_POS_FAX_UPDATE_NUMBER, sUserID, t, o);
                mtSecurity.FaxImage = GetPermission(PERM_POS_FAX_IMAGE, sUserID, t, o);
                mtSecurity.FaxEditAreaCodeRules = GetPermission(PERM_POS_FAX_EDIT_AREA_CODE, sUserID, t, o);
                mtSecurity.FaxLabOrders = GetPermission(PERM_POS_FAX_LAB_ORDERS, sUserID, t, o);
                mtSecurity.FaxExternalDoc = GetPermission(PERM_POS_FAX_EXTERNAL_DOCUMENT, sUserID, t, o);

                // Release security trans object
                try
                {
                    // Releasing the COM object frees it straight away instead of waiting for
                    // garbage collection. An error during the release is ignored, so the
                    // permissions already read are kept.
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(o);
                }
                catch {}
                o = null;
                t = null;
            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "Unable to load security.");
            }
        }

        private bool GetPermission(int PermPos, string sUserID, Type tSecurityInterface, object oSecurityInstance)
        {
            bool bReturn = false;

            try
            {
                object[] oParms = new object[] { PermPos };
                // OperationAllowed takes a permission position, and its result is converted to
                // bool. Any error counts as denied.
                object oReturn = tSecurityInterface.InvokeMember("OperationAllowed", BindingFlags.InvokeMethod, null, oSecurityInstance, oParms);

                bReturn = Convert.ToBoolean(oReturn);
            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, string.Format("Unable to get permission for PermPos: {0}.", PermPos));
            }

            return bReturn;
        }

        private bool ValidateLicense()
        {
            bool bReturn = false;

            try
            {
                Type t = null;
                object o = null;

                t = Type.GetTypeFromProgID("NGLicense.ZENREROLicense");
                o = Activator.CreateInstance(t);
                // DBConnect must run before ValidateLicense. Any failure along the way makes the
                // method return false. Unlike SetSecurity, the COM object is not released when an
                // exception is thrown.
                t.InvokeMember("DBConnect", System.Reflection.BindingFlags.InvokeMethod, null, o, null);

                object[] oParms = new object[] { 21 };
                object oReturn = t.InvokeMember("ValidateLicense", BindingFlags.InvokeMethod, null, o, oParms);

                bReturn = Convert.ToBoolean(oReturn);

                System.Runtime.InteropServices.Marshal.ReleaseComObject(o);
                o = null;
                t = null;
            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "Unable to validate Fax License");
                bReturn = false;
            }

            return bReturn;
        }
    }
}
