/*
 * Carries out the medication workflows of a patient chart: stopping, cancelling through
 * e-prescribing, prescribing from an external interface, deleting after rule checks, and saving
 * the sig, interaction and note data tied to a medication. Stopping and prescribing first call
 * Initialize, which caches the drug interaction preferences per enterprise and practice along with
 * the current patient. DeleteMedication later reads that cached patient for audit names. The
 * FromExternalInterface entry points build a dynamic set of environment flags and pass them into
 * the full-parameter methods, and deleting falls back to stopping when the rules refuse it. Many
 * steps catch failures and rethrow a new Exception with a context message.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Dynamic;
using System.Runtime.InteropServices;
using GalraNo.EMR.BusinessLogic.Audit;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.EMR.Data.Medication.ERx;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Data.Medication.Sig;
using GalraNo.EMR.Data.StoredProcedureCalls;
using GalraNo.EMR.Security;

namespace GalraNo.EMR.BusinessLogic.Medication
{
    /// <summary>
    /// Instances hold per-context state: cached preferences, the current patient and the current
    /// enterprise and practice ids. Once a patient is loaded it is not replaced, so one instance
    /// belongs to one patient context.
    /// </summary>
    public class MedicationManager : BaseManager
    {
        /// <summary>
        /// IsDeleteAllowed hands these four messages back through outputMessage, one per refusal
        /// reason, checked in the order permission, locked encounter, renewal parent, other
        /// practice.
        /// </summary>
        public const string ERR_MSG_DELETE_MED_PERM = "You do not have permission to delete medications.";
        public const string ERR_MSG_DELETE_MED_LOCKED = "You cannot delete a locked medication.";
        public const string ERR_MSG_DELETE_MED_RENEW = "You cannot delete a medication that is the primary link for the renewal history.";
        public const string ERR_MSG_DELETE_MED_PRACTICE = "You cannot delete a medication prescribed from another practice.";

        /// <summary>
        /// Drug interaction preferences for the user. Initialize reloads them whenever the
        /// enterprise or practice id changes, and their ProviderID falls back to the current
        /// provider when the stored one is null.
        /// </summary>
        private DrugInteractionPreference m_DIXPreferences;
        /// <summary>
        /// Patient loaded by Initialize the first time a person id is supplied and kept afterwards.
        /// DeleteMedication and PrescribeMedicationFromExternalInterface use it for the audit name
        /// and person id when the caller passes none.
        /// </summary>
        private Patient m_CurrentPatient;
        /// <summary>
        /// These start empty, so the first Initialize with any other id counts as a change and
        /// loads preferences. Only Initialize writes them.
        /// </summary>
        private string m_EnterpriseID = string.Empty;
        private string m_PracticeID = string.Empty;

        /// <summary>
        /// Native function imported through P/Invoke; default marshalling reads its result as a
        /// four-byte Win32 BOOL. It decides whether stop and delete write to the audit log, and
        /// stop also audits whenever it is called from the interface.
        /// </summary>
        [DllImport("NGEMRSecurity.dll")]
        private static extern bool UseNgAudit();

        /// <summary>
        /// Value type filled by GetPracticeMiscPreferences from one practice_misc row. Every flag
        /// defaults to false, and that is what callers get when the practice has no row.
        /// </summary>
        public struct PracticeMiscPreferences
        {
            public bool UseOnlySimpleSigs { get; set; }
            public bool AllowOnlySimpleSigOverride { get; set; }
            public bool SubstituteGenericForBrandMeds { get; set; }
            public bool AllowMultipleErxDestinations { get; set; }
            public bool AllowPrescribingDelegates { get; set; }
            public bool DisplayPDRBRIEF { get; set; }
            public bool EnablePatientSavings { get; set; }
        }

        /// <summary>
        /// Compares each incoming id with the cached one and sets bReload on any difference, so
        /// preferences are fetched once per enterprise and practice pair. Example: practice A, then
        /// A again, loads once; switching to practice B reloads. The patient is loaded only while
        /// none is cached.
        /// </summary>
        private void Initialize(bool isInterface,  string sEnterpriseId, string sPracticeId, string sCurrentPersonId,string sCurrentProviderId,string sUserId)
        {
            bool bReload = false;

            if (sEnterpriseId != m_EnterpriseID)
            {
                m_EnterpriseID = sEnterpriseId;
                bReload = true;
            }

            if (sPracticeId != m_PracticeID)
            {
                m_PracticeID = sPracticeId;
                bReload = true;
            }

            // A load also happens when nothing is cached yet, even if the ids are unchanged.
            // Convert.ToInt32 throws FormatException for a non-numeric user id.
            if (m_DIXPreferences == null || bReload)
            {
                var preferenceLoader = new PreferenceLoader();
                m_DIXPreferences = preferenceLoader.GetByUserID(Convert.ToInt32(sUserId), sEnterpriseId, sPracticeId);

                if (m_DIXPreferences.ProviderID == null)
                {
                    m_DIXPreferences.ProviderID = sCurrentProviderId;
                }
            }

            // A null person id skips the patient load and leaves any earlier patient in place. A
            // failed lookup throws rather than leaving the field null, so later audit fallbacks
            // can rely on it after this point.
            if (m_CurrentPatient == null && sCurrentPersonId != null)
            {
                var patientLoader = new PatientLoader();
                m_CurrentPatient = patientLoader.GetByPersonID(sCurrentPersonId, sPracticeId);
                
                if (m_CurrentPatient == null)
                {
                    throw new Exception("Failed to get patient by patient ID.");
                }
            }
        }

        /// <summary>
        /// Gets all meds on a patient
        /// </summary>
        /// <returns>MedicationData array</returns>
        /// <remarks>For internal use only, since it uses its own DB connections and transactions</remarks>
        public MedicationData[] GetPatientMedications(string PersonID, string enterprise_id)
        {
            // A fresh helper is created for each call, and its result is returned as is, with no
            // caching in the manager.
            var dbManager = new MedicationDbHelper();
            return dbManager.GetAllPatientMedicationDetails(PersonID, enterprise_id);
        }

        /// <summary>
        /// Gets the practice's misc settings for sigs and e-prescribing.
        /// </summary>
        /// <param name="sPracticeId"></param>
        public PracticeMiscPreferences GetPracticeMiscPreferences(string sPracticeId)
        {
            // All flags start false and stay false when the practice has no practice_misc row.
            var result = new PracticeMiscPreferences();
            GalraNo.Data.DatabaseClient db = null;
            try
            {
                // The practice id is bound as a SQL parameter rather than concatenated into the
                // query text.
                var pars = new List<GalraNo.Data.SmartParam>
                                {
                                    new GalraNo.Data.SmartParam("@paramPracticeId", sPracticeId)
                                };

                db = new GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);

                using (GalraNo.Data.SmartDataTable smartDataTable = new GalraNo.Data.SmartDataTable(
                            "SELECT use_simple_sig_ind,sig_override_ind, erx_sub_generic_for_brand_ind, allow_multi_erx_destinations, allow_prescribing_delegates, display_pdr_brief, enable_patient_savings " +
                            "FROM practice_misc " +
                            "WHERE practice_id = @paramPracticeId", db,
                            pars.ToArray()))
                {
                    // If several rows match the practice, only the first one is read.
                    if (smartDataTable.Count > 0)
                    {
                        GalraNo.Data.SmartRow dr = smartDataTable[0];
                        result.UseOnlySimpleSigs = dr["use_simple_sig_ind"].GetBooleanSafe();
                        result.AllowOnlySimpleSigOverride = dr["sig_override_ind"].GetBooleanSafe();
                        result.SubstituteGenericForBrandMeds = dr["erx_sub_generic_for_brand_ind"].GetBooleanSafe();
                        result.AllowMultipleErxDestinations = dr["allow_multi_erx_destinations"].GetBooleanSafe();
                        result.AllowPrescribingDelegates = dr["allow_prescribing_delegates"].GetBooleanSafe();
                        result.DisplayPDRBRIEF = dr["display_pdr_brief"].GetBooleanSafe();
                        result.EnablePatientSavings = dr["enable_patient_savings"].GetBooleanSafe();
                    }
                }
            }
            catch (Exception)
            {
                // A query failure is not rethrown. The listed sig and e-prescribing flags are
                // forced to false and the struct is still returned to the caller.
                result.UseOnlySimpleSigs = false;
                result.AllowOnlySimpleSigOverride = false;
                result.SubstituteGenericForBrandMeds = false;
                result.AllowMultipleErxDestinations = false;
                result.AllowPrescribingDelegates = false;
            }
            finally
            {
                // The client is created before the using block, so finally disposes it whether the
                // query succeeded or threw.
                if (db != null) db.Dispose();
            }

            return result;
        }

        public bool GetErxValidate(ref Preferences preferenceObj)
        {
            // Only the exact string "1" gives true. Null, empty, "0" or any other stored value
            // gives false.
            var value = preferenceObj.Value(Preferences.Pref.ePrescribing.erx_validate_with_api);
            return (value == "1");
        }

        public bool GetInternalPharmacy(ref Preferences preferenceObj)
        {
            // Same rule as GetErxValidate: true only when the stored preference value is "1".
            var value = preferenceObj.Value(Preferences.Pref.ePrescribing.internal_pharmacy);
            return (value == "1");
        }

        /// <summary>
        /// Interface entry for stopping: the flags come from
        /// GetEnvironmentCharacteristicsForInterface instead of from the caller.
        /// </summary>
        public bool StopMedicationsFromExternalInterface(MedicationData[] MedDataList, string sEnterpriseId, string sPracticeId, string sCurrentPersonId, string sCurrentProviderId, string sUserId)
        {
            var isSent = false;
            var environmentCharacteristics = GetEnvironmentCharacteristicsForInterface(sCurrentPersonId, sUserId, sPracticeId);

            // isSent is false and lands in the isDataFullyLoaded position, so StopMedications
            // reloads the patient's medications and stops only the one matching the first entry's
            // Id. IsInterface is true, so auditing happens regardless of UseNgAudit.
            return StopMedications(MedDataList,
                                     environmentCharacteristics.IsMarkIneffective,
                                     sEnterpriseId,
                                     sPracticeId,
                                     sCurrentPersonId,
                                     sCurrentProviderId,
                                     environmentCharacteristics.IsInternalPharmacy,
                                     environmentCharacteristics.IsInternalPharmStatInd,
                                     sUserId,
                                     environmentCharacteristics.IsSubstituteGenericForBrandMeds,
                                     environmentCharacteristics.IsErxMedicationWithoutPRN,
                                     environmentCharacteristics.PatientName,
                                     environmentCharacteristics.IsInterface,
                                     isSent);
        }

        /// <summary>
        /// Builds an ExpandoObject whose keys callers read as dynamic members, so a renamed key
        /// fails only at run time with a binder exception. The interface always reports no
        /// ineffective marking, no stat indicator and no PRN-less eRx. The remaining flags come
        /// from user preferences and practice settings.
        /// </summary>
        private dynamic GetEnvironmentCharacteristicsForInterface(string sCurrentPersonId, string sUserId, string sPracticeId)
        {
            dynamic expando = new ExpandoObject();
            var dict = (IDictionary<string, object>)expando;

            dict.Add("IsInterface", true);
            dict.Add("IsMarkIneffective", false);
            dict.Add("IsInternalPharmStatInd", false);
            dict.Add("IsErxMedicationWithoutPRN", false);

            var auditManager = new AuditManager();
            // PatientName comes from the audit manager's lookup of the person, so interface stop
            // and delete audits get a name without depending on a cached patient.
            dict.Add("PatientName", auditManager.GetPersonName(sCurrentPersonId));

            var preferenceObj = new Preferences();
            preferenceObj.LoadPreferences(sUserId);

            // A failure reading the validate preference is tolerated and recorded as false. The
            // internal pharmacy read below has no such guard, so its failure propagates to the
            // caller.
            try
            {
                dict.Add("IsErxValidate", GetErxValidate(ref preferenceObj));
            }
            catch (Exception)
            {
                dict.Add("IsErxValidate", false);
            }
            dict.Add("IsInternalPharmacy", GetInternalPharmacy(ref preferenceObj));

            // GetPracticeMiscPreferences swallows its own database errors, so on failure this flag
            // falls back to false rather than throwing.
            var miscPrefs = GetPracticeMiscPreferences(sPracticeId);
            dict.Add("IsSubstituteGenericForBrandMeds", miscPrefs.SubstituteGenericForBrandMeds);

            return expando;
        }

        /// <summary>
        /// Same as the full overload with bIsInterface false, so auditing there depends only on
        /// UseNgAudit.
        /// </summary>
        public bool StopMedications(MedicationData[] MedDataList, bool bMarkIneffective,
                                    string sEnterpriseId, string sPracticeId, string sCurrentPersonId, string sCurrentProviderId,
                                    bool bInternalPharmacy, bool bInternalPharmStatInd,  string sUserId,
                                    bool bSubstituteGenericForBrandMeds, bool bErxMedicationWithoutPRN,
                                    string sPatientFullName, bool isDataFullyLoaded)
        {
            // by default, this is not called from the interface, so pass false
            return StopMedications(MedDataList, bMarkIneffective, sEnterpriseId, sPracticeId, sCurrentPersonId, sCurrentProviderId,
                                    bInternalPharmacy, bInternalPharmStatInd, sUserId, bSubstituteGenericForBrandMeds, bErxMedicationWithoutPRN, sPatientFullName, false,
                                    isDataFullyLoaded);
        }

        /// <summary>
        /// Stops the passed in medications.
        /// </summary>
        /// <returns>Boolean: If sucessfully done return true. Returns false if there are not med which are being stopped.</returns>
        public bool StopMedications(MedicationData[] MedDataList, bool bMarkIneffective,
                                    string sEnterpriseId, string sPracticeId, string sCurrentPersonId, string sCurrentProviderId,
                                    bool bInternalPharmacy, bool bInternalPharmStatInd,  string sUserId,
                                    bool bSubstituteGenericForBrandMeds, bool bErxMedicationWithoutPRN,
                                    string sPatientFullName, bool bIsInterface, bool isDataFullyLoaded)
        {
            // Everything below, including sig event and audit failures, surfaces as one "Failed to
            // Stop Medication." exception with the actual cause as its inner exception.
            try
            {
                var MedData = MedDataList;

                // Initialize must run before the loops. It caches the preferences and the current
                // patient, and it throws if the person id names no patient.
                Initialize(bIsInterface, sEnterpriseId, sPracticeId, sCurrentPersonId, sCurrentProviderId, sUserId);

                //Note: Due to the excessive load times caused from fully hydrating all patient medications, MedData can come in
                //      partially hydrated only the stop medications are properly filled in.  Calling GetPatientMedications first
                //      allows for a fully hydrated collection of medications to be populated the way the Stop med logic expects.
                if (!isDataFullyLoaded)
                {
                    // Only MedDataList[0] picks the record to reload, so further entries are
                    // dropped in this mode, and an empty array throws IndexOutOfRangeException.
                    // Example: ids X and Y passed with isDataFullyLoaded false stop only the
                    // reloaded X.
                    var newMedDataList = new ArrayList();
                    var medData = GetPatientMedications(sCurrentPersonId, sEnterpriseId);
                    foreach (MedicationData m in medData)
                    {
                        if (m.Id == MedDataList[0].Id)
                        {
                            newMedDataList.Add(m);
                            break;
                        }
                    }

                    MedData = MedicationData.BuildArray(newMedDataList);
                    // If no match is found in the patient's list, there is nothing to stop, and
                    // the method returns false instead of throwing.
                    if (MedData == null || MedData[0] == null)
                    {
                        return false;
                    }
                }

                // Every cancel message goes out before any medication is stopped. A
                // CancelMedication failure throws before the stop loop starts, so no medication in
                // the batch gets a stop date. Both loops skip cancelled and pending medications.
                if (bInternalPharmacy)
                {
                    foreach (var medDatum in MedData)
                    {
                        if (medDatum.Status != MED_STATUS.eCancelled && medDatum.Status != MED_STATUS.ePending)
                        {
                            CancelMedication(medDatum, bInternalPharmStatInd, sCurrentPersonId,
                                            sEnterpriseId, sPracticeId, bInternalPharmacy, sUserId,
                                            bSubstituteGenericForBrandMeds, bErxMedicationWithoutPRN);
                        }
                    }
                }

                foreach (var medDatum in MedData)
                {
                    if (medDatum.Status != MED_STATUS.eCancelled && medDatum.Status != MED_STATUS.ePending)
                    {
                        // The stop date is BaseDbHelper's local time formatted as an eight-digit
                        // year-month-day string. ConvertMedDate is later given that same string.
                        var stopDateString = BaseDbHelper.GetLocalDateTime().ToString(@"yyyyMMdd");
                        medDatum.PrescribeData.DateStopped = stopDateString;

                        // Marking as ineffective adds a stop-type note and sets IneffectiveMedInd
                        // before the save, so both reach the database in the same update. The user
                        // name is fetched twice, once for the constructor and once for Writer.
                        if (bMarkIneffective)
                        {
                            var userDb = new UserDbHelper();
                            var rxNoteObj = new RxNote(medDatum.Id.ToString(),
                                                       NoteType.eStop,
                                                       "Stopped due to ineffectiveness.", "Stop Note",
                                                       BaseDbHelper.GetLocalDateTime(), userDb.GetUserName(sUserId))
                                                       {
                                                           Writer = userDb.GetUserName(sUserId),
                                                           CreatedBy = Convert.ToInt32(sUserId),
                                                           ModifiedBy = Convert.ToInt32(sUserId)

                                                       };
                            // Existing notes are copied into a new list and the new note is
                            // appended, so earlier notes are kept. A null RxNotes starts from an
                            // empty list.
                            ArrayList notes;
                            if (medDatum.RxNotes != null)
                            {
                                notes = new ArrayList(medDatum.RxNotes);
                            }
                            else
                            {
                                notes = new ArrayList();
                            }

                            notes.Add(rxNoteObj);
                            medDatum.RxNotes = RxNote.BuildArray(notes);
                            medDatum.PrescribeData.IneffectiveMedInd = true;
                        }

                        // UpdatePrescribedMedicationWithoutValidation adds the notes, trims the
                        // comment to 250 characters and saves. A failed save there returns
                        // quietly, so the sig event and audit below still run.
                        UpdatePrescribedMedicationWithoutValidation(medDatum, sUserId);

                        try
                        {
                            Trace.WriteLine("Sig Event: MedicationStopped");
                            string sSigMedicationId = sCurrentPersonId;
                            // new Guid throws FormatException when the person id or encounter id
                            // is not a guid, and the catch below turns that into the audit error.
                            // The message records the brand name and the stop date string.
                            ng_add_sig_events.Execute(sPracticeId, sEnterpriseId, new Guid(sSigMedicationId),
                                new Guid(medDatum.EncId), null, null, GalraNo.EMR.Data.StoredProcedureCalls.ng_add_sig_events.EventSourceType.eInternalOrOther, GalraNo.EMR.Data.StoredProcedureCalls.ng_add_sig_events.SigId.eMedSrcMedicationStopped,
                                "Medication Stopped: " + medDatum.BrandName + "; Date stopped: " + medDatum.PrescribeData.DateStopped,
                                "", "", Int32.Parse(sUserId), null);


                            // Interface calls always audit; other callers audit only when the
                            // native UseNgAudit reports true.
                            if (bIsInterface || UseNgAudit())
                            {
                                Trace.WriteLine("NG Audit: MedicationStopped");
                                var datatrail = CreateAuditDataTrail(medDatum);
                                GalraNo.Audit.Client.AuditLog.ChartSummary.MedicationStopped(new Guid(sCurrentPersonId), medDatum.Id, sPatientFullName, medDatum.BrandName, datatrail);
                            }
                        }
                        catch (Exception ex)
                        {
                            // Sig event and audit failures abort the stop. Only ex.Message is kept
                            // in this exception, and the outer catch wraps it once more.
                            throw new Exception("Error: Failed to log stop medication audit event: 'StopMedication'\n\n" + ex.Message);
                        }
                        // The patient's no-active-meds flag is set to "N" only when the medication
                        // is current by its dates. That means a stop date after now with a start
                        // date on or before now, or both dates converting to DateTime.MinValue
                        // with PrescribedElseInd set.
                        DateTime MedStartDate = BaseDbHelper.ConvertMedDate(medDatum.PrescribeData.StartDate);
                        DateTime MedStopDate = BaseDbHelper.ConvertMedDate(medDatum.PrescribeData.DateStopped);
                        if ((MedStopDate > DateTime.Now && MedStartDate <= DateTime.Now) ||
                            (MedStopDate == DateTime.MinValue && MedStartDate == DateTime.MinValue && medDatum.PrescribeData.PrescribedElseInd))

                        {
                            // Durable medical equipment and OBTADOR items never change the patient's
                            // no-active-medication flag.
                            if (!IsDurableMedicalEquipmentOrOBTADOR(medDatum))
                            {
                                // The enterprise chart flag is looked up for each qualifying
                                // medication and passed to the stored procedure together with the
                                // flag.
                                var medicationDbHelper = new MedicationDbHelper();
                                var isEnterpriseChart = medicationDbHelper.GetEnterpriseChart(sEnterpriseId, sCurrentPersonId);
                                SetNoActiveMedsInPatient("N", sCurrentPersonId, sPracticeId, sEnterpriseId, isEnterpriseChart);
                            }
                        }
                    }
                }

                // Reaching this line means every non-cancelled, non-pending medication was saved.
                // A batch holding only cancelled or pending entries also returns true.
                return true;
            }
            catch (Exception ex)
            {
                throw new Exception("Failed to Stop Medication.", ex);
            }
        }

        /// <summary>
        /// Sends a cancel rx message for the passed in medicationData.
        /// </summary>
        public void CancelMedication(MedicationData medData, bool bStatInd,
                                    string sPersonId, string sEnterpriseId, string sPracticeId,
                                    bool bInternalPharmacy, string sUserId,
                                    bool bSubstituteGenericForBrandMeds, bool bErxMedicationWithoutPRN)
        {

            // Starts true so that only an explicit false from SendErxCancel counts as a failed
            // send.
            bool bIsCancelled = true;
            try
            {
                // Only PharmacyId1 of the returned ids is used as the cancel destination.
                var pharmacyIDs = GetPharmacyId(bStatInd, bInternalPharmacy, sPersonId, sPracticeId);
                var pharmacyId = pharmacyIDs.PharmacyId1;
                PharmacyData destPharmacy;
                if (!FetchPharmacyData(pharmacyId, out destPharmacy))
                {                    
                    // The catch just below rewraps this as the cancel notification failure, with
                    // this exception as its inner exception.
                    throw new Exception("Unable to fetch data for selected pharmacy.");
                }

                var erxManager = new Medication.ErxManager();
                bIsCancelled = erxManager.SendErxCancel(medData, bStatInd, sEnterpriseId, sPracticeId, sUserId, destPharmacy,
                                                            bInternalPharmacy, bSubstituteGenericForBrandMeds,
                                                            bErxMedicationWithoutPRN);
            }
            catch (Exception ex)
            {
                throw new Exception("Failed to Send Cancel Medication notification", ex);
            }

            // This check runs outside the try, so its message is not rewrapped. It shows medData
            // through its ToString together with its Id.
            if (!bIsCancelled)
            {
                throw new Exception(String.Format("Failed to Send Cancel Medication notification for medication {0} ({1})", medData, medData.Id));
            }            
        }

        /// <summary>
        /// Gets the pharmacy Ids.
        /// </summary>
        /// <param name="isStatIndChecked"></param>
        /// <param name="sPersonId"></param>
        /// <returns>Object of PatientPharmacyIDs</returns>
        public PatientPharmacyIDs GetPharmacyId(bool isStatIndChecked,
                                                bool bInternalPharmacy, string sPersonId, string sPracticeId)
        {

            var erx = new ErxDbHelper();
            // With an internal pharmacy, the stat flag takes part in choosing the pharmacy.
            // Otherwise the stat flag is ignored and GetPatientPharmacy's record is returned.
            if (bInternalPharmacy)
            {
                return erx.GetPharmacyForPatient(sPersonId, sPracticeId, isStatIndChecked, true);
            }

            return erx.GetPatientPharmacy(sPersonId, sPracticeId);
        }

        /// <summary>
        /// fetch the pharmacy data
        /// </summary>
        /// <param name="PharmacyId"></param>
        /// <param name="SelectedDestinationPharmacy"></param>
        /// <returns>A Boolean: If the pharmacy node exists it returns True else False</returns>
        public bool FetchPharmacyData(string PharmacyId, out PharmacyData SelectedDestinationPharmacy)
        {
            // The out value is set to null first, so every false return leaves it null.
            SelectedDestinationPharmacy = null;
            if (string.IsNullOrEmpty(PharmacyId))
            {
                return false;
            }

            // "-1" means no pharmacy is listed. Instead of a lookup, a placeholder marked IsBlank
            // is returned and the method reports success, so CancelMedication continues with it
            // rather than failing.
            if (PharmacyId == "-1")
            {
                var noPharmacy = new PharmacyData();
                noPharmacy.PharmacyName = "<No pharmacy listed for patient>";
                noPharmacy.IsBlank = true;
                SelectedDestinationPharmacy = noPharmacy;
            }
            else
            {
                // A lookup that finds no master entry returns false, and CancelMedication then
                // throws.
                SelectedDestinationPharmacy = GetPharmcyInfo(PharmacyId);
                if (SelectedDestinationPharmacy == null)
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Get Pharmacy Info.
        /// </summary>
        /// <param name="UniqId"></param>
        /// <returns>PharmacyData object type</returns>
        public PharmacyData GetPharmcyInfo(string UniqId)
        {
            // Both pharmacy lookups go through the helper's shared Instance. This one is keyed by
            // the unique id, and GetErxPharmacyData is keyed by NCPDP number.
            IPharmacyDataDbHelper dbHelper = PharmacyDataDbHelper.Instance;
            return dbHelper.GetPharmacyMasterEntry(UniqId);
        }

        public PharmacyData GetErxPharmacyData(string sNCPDP)
        {
            // The helper's result is returned unchanged, null included.
            PharmacyData pdata = null;
            IPharmacyDataDbHelper dbHelper = PharmacyDataDbHelper.Instance;
            pdata =dbHelper.GetErxPharmacyDataByNCPDP(sNCPDP);
            return pdata;
        }

        /// <summary> 
        /// Updates the medData without any validations
        /// Note: This is used to update the medview info from outside(like different encounters)
        /// This function is used to prevent the PO from updating the modify fields and causing the 
        /// medications in the masterview with "Need to Send" flag to auto-send when the modification is performed
        /// </summary>
        public void UpdatePrescribedMedicationWithoutValidation(MedicationData medData, string sUserId)
        {
            try
            {
                // A null medication is ignored silently rather than treated as an error.
                if (medData == null)
                {
                    return; // nothing do do
                }

                // Notes are written before the medication row is saved.
                AddNotesToMedication(medData, sUserId);

                // IDD-3544
                // Limiting to 250 in case a user was able to input longer before we had max comment length.
                if (!string.IsNullOrEmpty(medData.PrescribeData.RxComment) && medData.PrescribeData.RxComment.Length > 250)
                {
                    // Example: a 300-character comment keeps its first 250 characters; a comment
                    // of exactly 250 is left alone.
                    medData.PrescribeData.RxComment = medData.PrescribeData.RxComment.Substring(0, 250);
                }

                // ModifiedBy is always overwritten with the saving user, whatever it held before.
                medData.ModifiedBy = Convert.ToInt32(sUserId);
                var medication = new PatientMedication(medData);

                // A false result from Save is not reported to the caller; the method simply
                // returns.
                if (!medication.Save())
                {
                    return;
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Failed to update medication information.", ex);
            }
        }

        /// <summary>
        /// Adds non-clinical notes to medication
        /// </summary>
        /// <param name="medData"></param>
        /// <param name="sUserId"></param>
        public void AddNotesToMedication(MedicationData medData, string sUserId)
        {
            var notesDb = new RxNotesDbHelper();
            //Add non-clinical notes
            notesDb.AddNotesToMedication(medData, sUserId);

            //Have to check for non clinical notes in the medComment field
            //If the medComment field have any data and the clinicalNotes return empty, save the medcomment
            //to NUMERATOR_DENOMINATOR table to be used later in the sync process
            notesDb.SyncNewRxNotestoRxComments(medData, sUserId);
        }

        public void AddNewUserNoteToMedication(Guid entityIdToReplace, RxNote note, string userId)
        {
            // The single note is wrapped in a one-element array for the helper's batch overload,
            // keyed by the given entity id.
            var notesDb = new RxNotesDbHelper();
            notesDb.AddNotesToMedication(entityIdToReplace, new RxNote[] {note}, userId);
        }

        /// <summary>
        /// Saves medication to encounter.
        /// </summary>
        /// <param name="data"></param>
        /// <param name="sUserId"></param>
        /// <param name="bCanCreateEncounter"></param>
        /// <param name="lstNeedToSend"></param>
        public void AddMedicationToEncounter(MedicationData data, string sUserId, bool bCanCreateEncounter,
                                                ref SortedList<Guid, bool> lstNeedToSend)
        {
            try
            {
                //Save data that is related to this medication
                SaveMedicationDetail(data, sUserId);

                //Add patient medication to the encounter
                var dbManager = new MedicationDbHelper();
                // This runs after SaveMedicationDetail, so the NDC id, DUR audit id and dosage ids
                // filled in there are part of the data written here. bCanCreateEncounter is passed
                // straight to the helper.
                dbManager.AddMedicationToEncounter(data, sUserId, bCanCreateEncounter);
                    
                // Eligibility data, when present, is linked by the medication's Id and EncId as
                // they stand after the encounter insert, and is saved separately.
                if (data.EncounterEligibilityData != null)
                {
                    data.EncounterEligibilityData.PatientMedicationID = data.Id;
                    data.EncounterEligibilityData.EncounterID = data.EncId;
                    data.EncounterEligibilityData.Save();
                }

                //Add non-clinical notes
                AddNotesToMedication(data, sUserId);

                // The need-to-send state is recorded last, both on medData and in the caller's
                // list, keyed by medication Id.
                SetMedicationsNeedToSendStatus(data, data.NeedToSend, ref lstNeedToSend);
            }
            catch (Exception ex)
            {
                throw new Exception("Failed to add medication to encounter.", ex);
            }
        }

        /// <summary>
        /// Save Medication Detail
        /// </summary>
        /// <param name="medData"></param>
        /// <param name="sUserId"></param>
        public void SaveMedicationDetail(MedicationData medData, string sUserId)
        {
            try
            {
                MedicationDbHelper dbManager;
                // An empty NdcId is filled from MedId and the GCN sequence number. A null NdcId
                // throws here and is reported as a detail-save failure.
                if (medData.NdcId.Length == 0)
                {
                    dbManager = new MedicationDbHelper();
                    medData.NdcId = dbManager.GetNDCIDFromMedID(medData.MedId, medData.GCN_SeqNo.ToString());
                }

                // if Interaction was captured save that
                if (medData.DrugInteractionList != null && medData.DrugInteractionList.Count > 0)
                {
                    //Only save new interactions
                    if (medData.DurAuditId == null || medData.DurAuditId == "" || medData.DurAuditId == "00000000-0000-0000-0000-000000000000")
                    {
                        // A DurAuditId that is null, an empty string or the all-zero guid is
                        // treated as not yet saved. After a save, the returned audit id and mask
                        // are stored, so a later save of the same medication skips this block.
                        var intSaver = new DrugInteractionProblemSaver();

                        string auditId = null;
                        int mask = 0;
                        // Save fills auditId and mask through ref. A false result aborts the whole
                        // detail save.
                        if (!intSaver.Save(medData.DrugInteractionList, ref auditId, ref mask))
                        {
                            throw new Exception("Failed to save Drug Interaction");
                        }

                        //Save desired info to the medicationData
                        medData.DurAuditId = auditId;
                        medData.DurAuditMask = mask;
                    }
                }

                if (medData.PrescribeData.DosageOrder != null)
                {
                    // Save custom sig data to table first
                    var dosageOrder = medData.PrescribeData.DosageOrder;

                    // Only a negative CreatedBy is replaced with the current user; zero or
                    // positive creators are kept. ModifiedBy, provider and location are refreshed
                    // on every save.
                    if (dosageOrder.CreatedBy < 0)
                    {
                        dosageOrder.CreatedBy = Convert.ToInt32(sUserId);
                    }
                    dosageOrder.ModifiedBy = Convert.ToInt32(sUserId);
                    dosageOrder.ProviderID = medData.ProviderId;
                    dosageOrder.LocationID = medData.LocationId;

                    // handle the custom sig saving first
                    if (!medData.PrescribeData.DosageOrder.IsSimpleSig &&
                           !string.IsNullOrEmpty(medData.PrescribeData.CustomDosageId) &&    // if null, it is a new custom sig
                        medData.PrescribeData.CustomDosageId != "00000000-0000-0000-0000-000000000000")
                    {

                        // changing custom sig
                        var newDosageOrder = (DosageOrderCustom)dosageOrder.CreateDerivedObjectFromThisObject(typeof(DosageOrderCustom));
                        // The custom copy takes its GCN sequence, location and provider from the
                        // medication. It takes DeleteInd only when the source order already is a
                        // DosageOrderCustom.
                        newDosageOrder.GCN_SeqNo = medData.GCN_SeqNo;
                        newDosageOrder.LocationID = medData.LocationId;
                        newDosageOrder.ProviderID = medData.ProviderId;

                        if (dosageOrder is DosageOrderCustom)
                        {
                            newDosageOrder.DeleteInd = (dosageOrder as DosageOrderCustom).DeleteInd;
                        }

                        // The medication web service passes the fdb dosage id and we may not have been able to 
                        // create the derived object with that ID
                        if (medData.PrescribeData.FdbDosageId != string.Empty)
                        {
                            // Convert.ToInt32 turns a null FdbDosageId into 0 and throws
                            // FormatException for non-numeric text; that exception surfaces as a
                            // detail-save failure.
                            newDosageOrder.POEOSTRID = Convert.ToInt32(medData.PrescribeData.FdbDosageId);
                        }
                        // Fallback for a missing dosage id. Example: FdbDosageId "" and a derived
                        // POEOSTRID of 0 means the source order's POEOSTRID is copied before
                        // saving.
                        if (newDosageOrder.POEOSTRID <= 0)
                        {
                            newDosageOrder.POEOSTRID = medData.PrescribeData.DosageOrder.POEOSTRID;
                        }
                        newDosageOrder.Save();

                        // The new custom order's UniqueID replaces CustomDosageId, so the
                        // medication now points at the copy just saved.
                        medData.PrescribeData.CustomDosageId = newDosageOrder.UniqueID;
                    }

                    // Exactly one of the three branches below runs, after any custom copy above. A
                    // non-pediatric, non-simple order with a real CustomDosageId matches none of
                    // them, and a non-numeric PedOrderId on a pediatric order throws in the next
                    // test.
                    if (medData.PrescribeData.DosageOrder.IsSimpleSig)
                    {
                        // Simple sigs don't have a customdosageid or fdb sig id,
                        // they have their own table and id -- and the id is in the rx comment field.
                        // If there's session data floating around, it can just be cleared out.

                        medData.PrescribeData.CustomDosageId = "";
                        medData.PrescribeData.FdbDosageId = "";
                        medData.PrescribeData.PedOrderId = "";
                    }
                    else if ((medData.PrescribeData.DosageOrder is PediatricSigOrder) &&
                             !string.IsNullOrEmpty(medData.PrescribeData.PedOrderId) && 
                             Convert.ToInt32(medData.PrescribeData.PedOrderId) > 0)

                    {
                        // Peds custom sigs are new made-up sigs in the emr database and should be
                        // used as is (not configurable)

                        // When using the web serivce, the dosage order only has the field values in
                        // the medData object.  The peds sig has its own id.
                        medData.PrescribeData.CustomDosageId = "";
                        // Unlike the simple-sig branch, FdbDosageId becomes "0" rather than empty,
                        // and the pediatric order is saved unchanged.
                        medData.PrescribeData.FdbDosageId = "0";
                        // already has an id, so nothing to save in dosage order
                        medData.PrescribeData.DosageOrder.Save();
                    }
                    else if (medData.PrescribeData.FdbDosageId != null &&
                            medData.PrescribeData.FdbDosageId.Length > 0 &&

                            ((medData.PrescribeData.CustomDosageId == null) ||
                             (medData.PrescribeData.CustomDosageId == string.Empty) ||
                             (medData.PrescribeData.CustomDosageId == "00000000-0000-0000-0000-000000000000")))
                    {
                        // since this is a non-custom sig, update the dosage order id with 
                        // the correct sig dose so fdbmedid values can be saved.        
                        medData.PrescribeData.DosageOrder.POEOSTRID = Convert.ToInt32(medData.PrescribeData.FdbDosageId);

                        // The order is saved only with a positive POEOSTRID. Example: FdbDosageId
                        // "0" gives POEOSTRID 0, so only the trace line runs.
                        if (medData.PrescribeData.DosageOrder.POEOSTRID > 0)
                        {
                            medData.PrescribeData.DosageOrder.GCN_SeqNo = medData.GCN_SeqNo;
                            medData.PrescribeData.DosageOrder.Save();
                        }
                        else
                        {
                            // some things have this set to 0 when loaded from medication file and unaltered 
                            // by the user (e.g. non-scheduled items)
                            Trace.WriteLine("non-FDB sig");
                        }
                    }
                }
                else
                {
                    // if the dosage order is null, make sure our text fields are empty so an admin 
                    // can tell the difference
                    medData.PrescribeData.CustomDosageId = "";
                    medData.PrescribeData.FdbDosageId = "0";
                    medData.PrescribeData.PedOrderId = "0";
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Failed to save medication detail.", ex);
            }
        }

        public void SetMedicationsNeedToSendStatus(MedicationData medData, bool bValue, ref SortedList<Guid, bool> lstNeedToSend)
        {
            medData.NeedToSend = bValue;
            // This is an upsert. Calling it twice for one Id leaves a single entry holding the
            // latest value.
            if (lstNeedToSend.ContainsKey(medData.Id))
            {
                lstNeedToSend[medData.Id] = bValue;
            }
            else
            {
                lstNeedToSend.Add(medData.Id, bValue);
            }
        }

        /// <summary>
        /// Determins whether the passed MedicationData() is the renewalParent.
        /// </summary>
        /// <remarks>
        /// Renewal is only allowed if medication was prescribed from EHR.
        /// </remarks>
        public bool IsRenewalParent(MedicationData MedData)
        {
            try
            {
                // A null medication is simply not a renewal parent.
                if (MedData == null)
                {
                    return false;
                }

                // Only a medication that is its own renewal parent is checked in the database, and
                // the comparison ignores case. Any other parent returns false without touching
                // IsRenewed. A null RenewParentId throws and is rewrapped.
                if (MedData.RenewParentId.ToUpper() != MedData.Id.ToString().ToUpper())
                {
                    return false;
                }

                var dbManager = new MedicationDbHelper();
                // The answer is stored on MedData.IsRenewed, which IsDeleteAllowed reads later,
                // and it is also the return value.
                MedData.IsRenewed = dbManager.IsRenewalParent(MedData.RenewParentId);
            }
            catch (Exception ex)
            {
                throw new Exception("Unable to determine IsRenewalParent", ex);
            }
            return MedData.IsRenewed;
        }

        /// <summary>
        /// Create DataTrail Data
        /// </summary>
        /// <param name="CurrentMedData"></param>
        /// <returns>DataTrail[]</returns>
        public Contract.Audit.Common.DataTrail[] CreateAuditDataTrail(MedicationData CurrentMedData)
        {
            // A null medication throws a plain Exception rather than returning an empty trail.
            if (CurrentMedData == null)
            {
                throw new Exception("No MedicationData object provided to CreateAuditDataTrail method.");
            }

            // This changes the caller's object: an empty SourceProductID becomes "EHR" and stays
            // that way after the call.
            if (CurrentMedData.SourceProductID == string.Empty)
            {
                CurrentMedData.SourceProductID = "EHR";
            }

            // One entry per patient_medication column, with the current value as the fourth
            // constructor argument and empty strings elsewhere. Timestamps print as day/month/year
            // with 24-hour time. Missing diagnoses and a missing dosage order become empty strings
            // instead of throwing.
            var auditArray = (new[]
                        {
                            //patient_medication table fields
                            //patient_medication has a lot of fields - an update trigger is in DB which post old/new values to audit table.
                            //Hence, setting minimal fields to make trigger work. ClinicalRelationship,BarcodeId and ViewingProfileData also would be need to log later.
                            new Contract.Audit.Common.DataTrail("patient_medication","uniq_id","",CurrentMedData.Id.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","renew_parent_id","",CurrentMedData.RenewParentId,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","medid","",CurrentMedData.MedId,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","enc_id","",CurrentMedData.EncId,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","ndc_id","",CurrentMedData.NdcId,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","gcn_seqno","",CurrentMedData.GCN_SeqNo.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","medication_name","",CurrentMedData.SearchedMedDescription,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","original_rx_ndc","",CurrentMedData.OriginalRxNdc,""),                       
                            new Contract.Audit.Common.DataTrail("patient_medication","rx_units","", CurrentMedData.PrescribeData.Units,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","rx_comment","", CurrentMedData.PrescribeData.RxComment,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","rx_special_instruction","", CurrentMedData.PrescribeData.RxSpecialInstruction,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","generic_ok_ind","", CurrentMedData.PrescribeData.GenericOkInd.ToString(),""),                        
                            new Contract.Audit.Common.DataTrail("patient_medication","dispense_as_writtn_ind","", CurrentMedData.PrescribeData.DispenseAsWritten.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","reprndc_ind","", CurrentMedData.PrescribeData.Reprndc.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","diagnosis_code_id","", CurrentMedData.Diagnosis1Info == null ? "" : CurrentMedData.Diagnosis1Info.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","diagnosis_code_id2","", CurrentMedData.Diagnosis2Info == null ? "" : CurrentMedData.Diagnosis2Info.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","diagnosis_code_id3","", CurrentMedData.Diagnosis3Info == null ? "" : CurrentMedData.Diagnosis3Info.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","dur_audit_id","", CurrentMedData.DurAuditId,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","send_audit_id","", CurrentMedData.SendAuditId,""),                    
                            new Contract.Audit.Common.DataTrail("patient_medication","last_audit_type","", CurrentMedData.LastAuditType,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","prn_ind","", CurrentMedData.PrescribeData.PrnInd.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","prn_reason","", CurrentMedData.PrescribeData.PrnReason,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","prescribed_else_ind","", CurrentMedData.PrescribeData.PrescribedElseInd.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","prescribed_else_location","", CurrentMedData.PrescribeData.PrescribedElseInd.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","samples_ind","", CurrentMedData.PrescribeData.SamplesInd.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","lot_number","", CurrentMedData.PrescribeData.LotNumber,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","expiration_date","", CurrentMedData.PrescribeData.ExpirationDate,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","prior_auth_ind","", CurrentMedData.PrescribeData.PriorAuthInd.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","prior_auth_id","", CurrentMedData.PrescribeData.PriorAuthId,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","prior_auth_date","", CurrentMedData.PrescribeData.PriorAuthDate,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","refill_limit","", CurrentMedData.PrescribeData.LimitRefillsInd.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","org_refills","", CurrentMedData.OrgRefills,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","date_last_refilled","", CurrentMedData.DateLastRefilled,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","refills_left","", CurrentMedData.RefillsRemaining,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","formu_status","", CurrentMedData.FormuStatus,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","formulary_id","",CurrentMedData.FormularyId,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","Formu_Override_code","", CurrentMedData.FormuOverrideCode,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","Formu_Override_text","", CurrentMedData.FormuOverrideText,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","pbm_id","", CurrentMedData.PBM_Id,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","formu_data","", CurrentMedData.PrescribeData.FormularyDetailData,""),      // CDATA
                            new Contract.Audit.Common.DataTrail("patient_medication","formu_summ_data","", CurrentMedData.PrescribeData.FormularySummaryData,""),       // CDATA
                            new Contract.Audit.Common.DataTrail("patient_medication","enterprise_id","", CurrentMedData.EnterpriseId,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","practice_id","", CurrentMedData.PracticeId,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","person_id","", CurrentMedData.PersonId,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","provider_id","", CurrentMedData.ProviderId,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","location_id","", CurrentMedData.LocationId,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","start_date","", CurrentMedData.PrescribeData.StartDate,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","date_stopped","", CurrentMedData.PrescribeData.DateStopped,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","sig_codes","", CurrentMedData.PrescribeData.SigCodes,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","rx_quanity","", CurrentMedData.PrescribeData.Quantity,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","rx_refills","", CurrentMedData.PrescribeData.Refills,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","sig_desc","", CurrentMedData.PrescribeData.SigDesc,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","old_uniq_id","", CurrentMedData.OldUniqId,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","print_spanish_ind","", CurrentMedData.PrintSpanishInd.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","selected_generic_ind","", CurrentMedData.PrescribeData.GenericOkInd.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","created_by","", CurrentMedData.CreatedBy.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","modified_by","", CurrentMedData.ModifiedBy.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","create_timestamp","", String.Format("{0:d/M/yyyy HH:mm:ss}", CurrentMedData.CreateTimestamp),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","modify_timestamp","", String.Format("{0:d/M/yyyy HH:mm:ss}", CurrentMedData.ModifyTimestamp),""),	                    
                            new Contract.Audit.Common.DataTrail("patient_medication","dur_audit_mask","",CurrentMedData.DurAuditMask.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","custom_dosage_order_id","", CurrentMedData.PrescribeData.CustomDosageId,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","poeostrid","",CurrentMedData.PrescribeData.DosageOrder != null ? 
                                CurrentMedData.PrescribeData.DosageOrder.POEOSTRID.ToString() : "",""),
                            new Contract.Audit.Common.DataTrail("patient_medication","ng_med_rx_unit_code","", CurrentMedData.PrescribeData.RxUnitCode,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","refill_limit_date","", CurrentMedData.PrescribeData.LimitRefillsDate,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","privacy_ind","", CurrentMedData.PrescribeData.PrivacyInd.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","source_product_id","", CurrentMedData.SourceProductID,""),
                            new Contract.Audit.Common.DataTrail("patient_medication","create_timestamp_tz","", CurrentMedData.CreateTimestampTimeZone.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","modify_timestamp_tz","", CurrentMedData.ModifyTimestampTimeZone.ToString(),""),
                            new Contract.Audit.Common.DataTrail("patient_medication","supervising_provider_id","", CurrentMedData.SupervisingProviderID,"")
                        });
            return auditArray;
        }

        /// <summary>
        /// Method to find out whether the current medication selection was whether a Durable Medical Equipment or OBTADOR drug.
        /// </summary>
        public bool IsDurableMedicalEquipmentOrOBTADOR(MedicationData MedData)
        {
            GalraNo.Data.DatabaseClient db = null;
            try
            {
                db = new GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);
                // Any NDC containing "OBTADOR" returns true without querying. The client opened above
                // is still disposed in finally.
                if (MedData.NdcId.Contains("OBTADOR"))
                {
                    return true;
                }

                // Counts fdb_med_single rows joined to gcnseqnotbl on the medication's GCN
                // sequence number with gtc 74. A positive count gives true.
                string query = "SELECT  COUNT(f.gcn_seqno) AS COUNT " +
                               "FROM    fdb_med_single f " +
                               "JOIN    gcnseqnotbl g " +
                               "ON      g.gcn_seqno = f.gcn_seqno " +
                               "AND     g.gtc = 74 " +
                               "AND     g.gcn_seqno = @paramGcnSeqNo ";

                List<GalraNo.Data.SmartParam> pars = new List<GalraNo.Data.SmartParam>();
                pars.Add(new GalraNo.Data.SmartParam("@paramGcnSeqNo", MedData.GCN_SeqNo));
                using (GalraNo.Data.SmartDataTable dt = new GalraNo.Data.SmartDataTable(query, db, pars.ToArray()))
                {
                    if (dt.DataTable.Rows.Count > 0)
                    {
                        // A null or empty COUNT reads as false before GetInt32 is tried.
                        if (String.IsNullOrEmpty(dt[0]["COUNT"].ToString()))
                        {
                            return false;
                        }

                        if (dt[0]["COUNT"].GetInt32() > 0)
                        {
                            return true;
                        }

                        return false;
                    }

                    return false;
                }
            }
            catch (Exception ex)
            {
                // Errors, including a null NdcId reaching Contains, are rewrapped with this
                // message, and finally still disposes the client.
                throw new Exception("Unable to get Is Durable Medical Equipment Flag for patient.", ex);
            }
            finally
            {
                if (db != null) db.Dispose();
            }
        }

        public bool SetNoActiveMedsInPatient(string Flag, string sCurrentPersonId, string sPracticeId, string sEnterpriseId, bool bIsEnterpriseChart)
        {
            try
            {
                // The flag string goes straight to the stored procedure, whose result is returned;
                // any error is rewrapped.
                return GalraNo.EMR.Data.StoredProcedures.SetNoActiveMedsInd(sCurrentPersonId, sPracticeId, Flag, sEnterpriseId, bIsEnterpriseChart);
            }
            catch (Exception ex)
            {
                throw new Exception("Unable to set No Active Medications Flag for patient.", ex);
            }
        }

        // external interface (from WebMedicationService) calls this method
        public bool PrescribeMedicationFromExternalInterface(MedicationData MedData, MedicationData CurrentAppMedicationData, ArrayList pTempMeds, string sEnterpriseId,
                                             string sPracticeId, string sCurrentPersonId, string sCurrentProviderId, string sCurrentLocationId, string sUserId, string sPatientFullName)
        {
            try
            {
                var success = true;
                // Always initializes as the interface, so the current patient is cached for the
                // audit fallbacks further down.
                Initialize(true, sEnterpriseId, sPracticeId, sCurrentPersonId, sCurrentProviderId, sUserId);

                var isNewEncounter = false;
                // An empty encounter id is replaced by Guid.Empty's text and remembered as a new
                // encounter, which triggers the encounter-created audit later.
                if (MedData.EncId == String.Empty)
                {
                    MedData.EncId = Guid.Empty.ToString();
                    isNewEncounter = true;
                }

                // LimitRefillsCount mirrors the indicator: 1 when it is set, 0 otherwise.
                MedData.PrescribeData.LimitRefillsCount = MedData.PrescribeData.LimitRefillsInd ? 1 : 0;
                MedData.EncounterCreatingProviderID = sCurrentProviderId;
                MedData.EncounterCreatingLocationID = sCurrentLocationId;

                // A missing NDC is filled in place through ref before the description and
                // medication lookups, because both lookups are keyed on it.
                if (string.IsNullOrEmpty(MedData.NdcId))
                {
                    new MedicationDbHelper().SetMedicationNDC_ID(ref MedData);
                }

                // The description lookup may return empty, and in that case the field keeps its
                // current value.
                if (string.IsNullOrEmpty(MedData.SearchedMedDescription))
                {
                    var medDescription = GetMedicationDescription(MedData.NdcId);
                    if (!string.IsNullOrEmpty(medDescription))
                    {
                        MedData.SearchedMedDescription = medDescription;
                    }
                }

                // Creator and modifier ids of 0 are taken as unset and replaced by the calling
                // user. A non-numeric user id throws.
                if (MedData.CreatedBy == 0)
                {
                    MedData.CreatedBy = Convert.ToInt32(sUserId);
                }
                if (MedData.ModifiedBy == 0)
                {
                    MedData.ModifiedBy = Convert.ToInt32(sUserId);
                }

                //The passed in medication data may not be complete enough to allow for a direct conversion to patient medication
                //and any attempts to get the data will introduce an extra DB hit.
                //We use the passed in medication to build a medication object, and the use that object in the creation of a
                //patient medication to avoid more DB hits for this data.
                MedicationLoader medicationLoader = new MedicationLoader();
                // The medication loaded by NDC supplies the names used when Reprndc is set. If no
                // medication is found, the prescribe stops.
                GalraNo.EMR.Data.Medication.Sig.Medication medication = medicationLoader.GetByNDC_ID(MedData.NdcId);
                if (medication == null)
                {
                    throw new Exception(String.Format("Failed to find medication using NDCID[{0}] for Drug Interaction checking.", MedData.NdcId));
                }
                PatientMedication patientMed = (PatientMedication) medication.CreateDerivedObjectFromThisObject(typeof(PatientMedication));
                if (patientMed == null)
                {
                    throw new Exception("Failed to CreateDerivedObjectFromThisObject.");
                }

                //-- looking at manager.CreateNewPatientMed, these fields will need to be adjusted.
                if (MedData.PrescribeData.Reprndc)
                {
                    patientMed.SearchedMedicationName = MedData.SearchedMedName;
                }

                patientMed.SupervisingProviderID = MedData.SupervisingProviderID;
                patientMed.ReprNDC_Indicator = MedData.PrescribeData.Reprndc ? "Y" : "N";

                // With Reprndc set, the searched name and description become the generic name when
                // SelectedGenericInd is true and the brand name otherwise. An empty name aborts.
                if (MedData.PrescribeData.Reprndc)
                {                    
                    string descriptionName = MedData.PrescribeData.SelectedGenericInd ? patientMed.GenericName : patientMed.BrandName;
                    if (String.IsNullOrEmpty(descriptionName))
                    {
                        throw new Exception("Failed to determine medication name for unknown dose.");
                    }

                    MedData.SearchedMedName = descriptionName;
                    MedData.SearchedMedDescription = descriptionName;
                }

                // A non-empty RxComment becomes the only note on MedData. RxNotes is replaced, not
                // appended to, by a one-note array with a fresh note id.
                if (!string.IsNullOrEmpty(MedData.PrescribeData.RxComment))
                {
                    ArrayList arrListTotalNotes = new ArrayList();
                    var note = new RxNote(MedData.Id.ToString(), NoteType.evMedRxComment, MedData.PrescribeData.RxComment);         //1=Normal RxComment
                    note.NoteId = Guid.NewGuid().ToString();
                    note.MedicationID = MedData.Id.ToString();
                    var userDb = new UserDbHelper();
                    note.Writer = userDb.GetUserName(sUserId);
                    note.CreatedBy = Convert.ToInt32(sUserId);
                    note.ModifiedBy = Convert.ToInt32(sUserId);

                    arrListTotalNotes.Add(note);
                    MedData.RxNotes = RxNote.BuildArray(arrListTotalNotes);
                }

                var lstNeedToSend = new SortedList<Guid, bool>();
                // bCanCreateEncounter is true here. The need-to-send list is local, so its
                // contents are not returned to the caller.
                AddMedicationToEncounter(MedData, sUserId, true, ref lstNeedToSend);

                // determine if this patient has active meds now (if backdated, rx will not be active yet)
                DateTime MedStartDate = BaseDbHelper.ConvertMedDate(MedData.PrescribeData.StartDate);
                DateTime MedStopDate = BaseDbHelper.ConvertMedDate(MedData.PrescribeData.DateStopped);
                // Same date rule as the stop path: stop after now with start on or before now, or
                // both dates at MinValue with PrescribedElseInd set.
                if ((MedStopDate > DateTime.Now && MedStartDate <= DateTime.Now) || 
                    (MedStopDate == DateTime.MinValue && MedStartDate == DateTime.MinValue && MedData.PrescribeData.PrescribedElseInd))
                {
                    // Don't update if the medication is durable medical equipment or OBTADOR drug.
                    if (!IsDurableMedicalEquipmentOrOBTADOR(MedData))
                    {
                        //Load the Enterprise Chart
                        var medicationDbHelper = new MedicationDbHelper();
                        var isEnterpriseChart = medicationDbHelper.GetEnterpriseChart(sEnterpriseId, sCurrentPersonId);
                        SetNoActiveMedsInPatient("N", sCurrentPersonId, sPracticeId, sEnterpriseId, isEnterpriseChart);
                    }
                }

                try
                {
                    // As IDD will have No Patient information in web call.
                    var personId = string.IsNullOrEmpty(sCurrentPersonId) ? m_CurrentPatient.PatientID : sCurrentPersonId;

                    // With no name passed, the cached patient's first and last names are joined
                    // with a space, and missing parts become blanks. An empty person id likewise
                    // falls back to the cached patient id.
                    var patientName = string.IsNullOrEmpty(sPatientFullName)
                        ? (string.IsNullOrEmpty(m_CurrentPatient.FirstName) ? "" : m_CurrentPatient.FirstName) + " " + (string.IsNullOrEmpty(m_CurrentPatient.LastName) ?
                        "" : m_CurrentPatient.LastName)
                        : sPatientFullName;

                    // For a new encounter, the encounter number is read back by the EncId now on
                    // MedData. If no row is found, encNo stays empty and Convert.ToInt32 throws,
                    // which the catch below reports as the audit failure.
                    if (isNewEncounter)
                    {
                        Trace.WriteLine("NG Audit: Encounter Created");
                        var encNo = "";

                        var encounterDbHelper = new EncounterDbHelper();
                        var enc = encounterDbHelper.GetEncounterBasicInfo(MedData.EncId);

                        if (enc != null)
                        {
                            encNo = enc.EncNbr;      
                            encNo.Trim();
                        }

                        GalraNo.Audit.Client.AuditLog.Encounter.NewEncounterCreated(new Guid(personId), new Guid(MedData.EncId),
                                                                            patientName, Convert.ToInt32(encNo));

                    }

                    Trace.WriteLine("NG Audit: MedicationAdded");                    
                    // The trail describes CurrentAppMedicationData when one is supplied, and
                    // MedData otherwise.
                    var datatrail = CreateAuditDataTrail(CurrentAppMedicationData ?? MedData);
                    GalraNo.Audit.Client.AuditLog.ChartSummary.MedicationAdded(new Guid(personId), MedData.Id, patientName, MedData.BrandName, datatrail);
                }
                catch (Exception ex)
                {
                    // By this point the medication has already been added to the encounter, yet an
                    // audit failure still makes the whole method throw.
                    throw new Exception("Error: Failed to log chart access audit event: 'MedicationAdded'\n\n" + ex.Message, ex);
                }

                return success;
            }
            catch (Exception ex)
            {
                throw new Exception("Failed to prescribe medication.", ex);
            }
        }

        public string GetMedicationDescription(string NdcId)
        {
            var strMedDesc = string.Empty;

            // The UNION returns the FDB name for the NDC. The second branch covers only available,
            // undeleted OBTADOR items, leading with the brand name when generic_indicator is 2 and
            // with the generic name otherwise.
            string query = "SELECT     fm.medid_desc " +  
                           "FROM       fdb_med_name_search_mstr fm " +
                           "INNER JOIN fdb_ndc_medid_xref fn " +
                           "ON         fn.medid = fm.medid " +
                           "WHERE      fn.ndc = @paramNdc " +
                           "UNION " +
                           "SELECT     CASE u.generic_indicator " +
                           "             WHEN 2 THEN u.brand_name  + ' ' + u.dose + ' ' + u.route_desc + ' ' + u.dose_form_desc " +
                           "             ELSE u.generic_name + ' ' + u.dose + ' ' + u.route_desc + ' ' + u.dose_form_desc " +
                           "           END as medid_desc  " +
                           "FROM      fdb_medication u  " +
                           "WHERE     u.ndc_id = @Ndcparam  " +
                           "AND       u.available_ind = 'Y'  " +
                           "AND       u.delete_ind = 'N'  " +
                           "AND\t   u.ndc_id like 'OBTADOR%'";

            // The NDC is bound twice because the two UNION branches use different parameter names.
            List<GalraNo.Data.SmartParam> pars = new List<GalraNo.Data.SmartParam>();
            pars.Add(new GalraNo.Data.SmartParam("@paramNdc", NdcId));
            pars.Add(new GalraNo.Data.SmartParam("@Ndcparam", NdcId));
            using (GalraNo.Data.DatabaseClient db = new GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                using (GalraNo.Data.SmartDataReader dr = new GalraNo.Data.SmartDataReader(query, db, pars.ToArray()))
                {
                    // Only the first row is read. If there are no rows, the result stays an empty
                    // string.
                    if (dr.Read())
                    {
                        strMedDesc = dr["medid_desc"].GetString();
                    }
                }
            }

            return strMedDesc;
        }

        public bool IsLockedEncounter(string EncounterID, ref List<EncounterData> encounters)
        {
            try
            {
                // A blank or whitespace-only id is never locked. A null id throws and is
                // rewrapped.
                if (EncounterID.Trim() == String.Empty)
                {
                    return false;
                }

                // The caller's list works as a cache. Matching ignores case, and the first cached
                // hit answers without a query.
                var encIdLower = EncounterID.ToLower();
                for (var i = 0; i < encounters.Count; i++)
                {
                    if (encounters[i].EncId.ToLower() == encIdLower)
                    {
                        return encounters[i].Lock;
                    }
                }

                var dbManager = new EncounterDbHelper();
                var encounterData = dbManager.GetEncounterBasicInfo(EncounterID);
                // Only encounters that are found get cached, so an unknown id is queried again on
                // every call.
                if (encounterData != null)
                {
                    encounters.Add(encounterData);
                }

                return encounterData != null && encounterData.Lock;
            }
            catch (Exception ex)
            {
                throw new Exception("Failure in MedicationManager.IsLockedEncounter", ex);
            }
        }

        #region Delete Medication

        public void DeleteMedicationFromExternalInterface(MedicationData medicationData,  string sEnterpriseId, 
                                                       string sPracticeId, string sCurrentPersonId, string sCurrentProviderId, string sUserId)
        {                       
            string msg;
            // Module security is bypassed for the interface. If any other rule refuses, the
            // medication is stopped instead of deleted.
            var isDeleteAllowed = IsDeleteAllowed(medicationData, sEnterpriseId, sPracticeId, out msg, true);

            if (isDeleteAllowed)
            {
                var encounters = new List<EncounterData>();
                // The encounter list starts empty, so the lock check inside DeleteMedication
                // queries the database.
                dynamic environmentCharacteristics = GetEnvironmentCharacteristicsForInterface(sCurrentPersonId, sUserId, sPracticeId);
                DeleteMedication(medicationData,
                                                  sCurrentPersonId,
                                                  sEnterpriseId,
                                                  sPracticeId,
                                                  environmentCharacteristics.IsInternalPharmacy,
                                                  sUserId,
                                                  environmentCharacteristics.IsSubstituteGenericForBrandMeds,
                                                  environmentCharacteristics.PatientName,
                                                  environmentCharacteristics.IsInternalPharmStatInd,
                                                  environmentCharacteristics.IsErxMedicationWithoutPRN,
                                                  ref encounters);
            }
            else
            {
                // The refusal message is dropped, and the stop path reloads the medication from
                // the database by its Id.
                StopMedicationsFromExternalInterface(new []{medicationData}, sEnterpriseId, sPracticeId, sCurrentPersonId, sCurrentProviderId, sUserId);
            }
        }

        /// <summary>
        /// Determines if current medication has file itle and 
        /// returns boolean to allow/disallow delete.
        /// </summary>
        /// <returns>bool IsDeleteAllowed</returns>
        public bool IsDeleteAllowed(MedicationData MedData, string enterpriseId, string practiceId, out string outputMessage,bool bypassModuleSecurity)
        {
            bool ModuleSecurityDelete;
            // The bypass forces permission to granted. Otherwise, delete permission is tested as
            // one bit of the module's security mask.
            if (bypassModuleSecurity)
            {
                ModuleSecurityDelete = true;//this bypass us giving this error message: "To delete medications, change your module security settings or ask your administrator."
            }
            else
            {
                var GetPerms = SecurityHelper.GetPermission(Security.SecurityHelper.IDDMR_MEDICATION, 'S');
                // Example: when GetPerms contains the DEL_PERM bit, the AND is non-zero and
                // deleting is allowed; without that bit the result is 0.
                ModuleSecurityDelete = (SecurityHelper.DEL_PERM & GetPerms) > 0;
            }
            var encounters = new List<EncounterData>();
            // A new encounter list is created for each call, so no lock lookups are shared between
            // checks.
            return IsDeleteAllowed(MedData, ModuleSecurityDelete, enterpriseId, practiceId, out outputMessage, ref encounters);
        }

        /// <summary>
        /// Determines if current medication has file itle and 
        /// returns boolean to allow/disallow delete.
        /// </summary>
        /// <returns>bool IsDeleteAllowed</returns>
        public bool IsDeleteAllowed(MedicationData MedData, bool ModuleSecurityDelete, string enterpriseId, string practiceId, out string outputMessage, ref List<EncounterData> encounters)
        {
            // The checks run in a fixed order. The first failure sets outputMessage and returns
            // false; on success the message stays empty.
            outputMessage = string.Empty;
            try
            {
                if (!ModuleSecurityDelete)
                {
                    outputMessage = ERR_MSG_DELETE_MED_PERM;
                    return false;
                }

                var isLockedEncounter = IsLockedEncounter(MedData.EncId, ref encounters);
                // The lock result is also written to MedData.IsEncounterLocked as a side effect.
                MedData.IsEncounterLocked = isLockedEncounter;

                // Stopped and ePharmaStat medications may still be deleted from a locked
                // encounter.
                if (isLockedEncounter && MedData.Status != MED_STATUS.eStopped && MedData.Status != MED_STATUS.ePharmaStat)
                {
                    outputMessage = ERR_MSG_DELETE_MED_LOCKED;
                    return false;
                }

                // IsRenewed is read as already set on the object, for example by IsRenewalParent;
                // this method does not query it.
                if (MedData.IsRenewed)
                {
                    outputMessage = ERR_MSG_DELETE_MED_RENEW;
                    return false;
                }

                // Both ids must exactly match the caller's strings, so a medication from another
                // enterprise or practice is refused.
                var isSamePracticeEnterprise = MedData.EnterpriseId == enterpriseId && MedData.PracticeId == practiceId;
                if (!isSamePracticeEnterprise)
                {
                    outputMessage = ERR_MSG_DELETE_MED_PRACTICE;
                    return false;
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Failure in MedicationManager.IsDeleteAllowed", ex);
            }

            return true;
        }

        /// <summary>
        /// Delete the current selected Medication includes deleting the Drug Interaction captured
        /// if not used by any other medication.
        /// </summary>
        /// <returns>Boolean based on the Deletion successfull or not</returns>
        public bool DeleteMedication(MedicationData medtoDel, string sPersonId,
                                     string sEnterpriseId, string sPracticeId,
                                     bool bInternalPharmacy, string sUserId,
                                     bool bSubstituteGenericForBrandMeds, string sPatientFullName,
                                     bool bStatInd, bool bErxMedicationWithoutPRN, 
                                     ref List<EncounterData> encounters)
        {
            // The cancel comes first, and only for internal-pharmacy medications with a send audit
            // id. A failed cancel throws and nothing is deleted. A null SendAuditId throws at this
            // test.
            if (bInternalPharmacy && medtoDel.SendAuditId.Length > 0)
            {
                // Mark the medication as cancelled when deleting
                CancelMedication(medtoDel, bStatInd, sPersonId, sEnterpriseId, sPracticeId,
                                 bInternalPharmacy, sUserId, 
                                 bSubstituteGenericForBrandMeds, bErxMedicationWithoutPRN);
            }

            // A stopped medication returns true after any cancel above, without being deleted,
            // marked for export or audited.
            if (medtoDel.Status == MED_STATUS.eStopped)
            {
                //Marking should happen but just add a return statement in here is the neat way to do if its invoked from stop menu
                //Due to security concern the audit and email shouldn't happen if its from stop menu hence the return statement
                return true;
            }

            var isLockedEncounter = IsLockedEncounter(medtoDel.EncId, ref encounters);
            // A locked encounter aborts with an exception rather than a false return.
            if (isLockedEncounter)
            {
                throw new Exception("Selected medication belongs to a locked encounter and may not be deleted.");
            }

            var dbManager = new MedicationDbHelper();
            // The row is deleted before the export marking and the audit, so a failure in either
            // of those steps throws after the delete has already happened.
            dbManager.DeleteMedication(medtoDel, sUserId);

            try
            {
                //updates the error deleted medication table with the deleted med for auditing and  also tocheck if it has been exported and unexported  in future
                if (StoredProcedures.IsStoredProcedureExists("ng_mark_deleted_med_for_export"))
                {
                    // This runs only when the export-marking procedure exists in the database;
                    // otherwise the step is skipped.
                    StoredProcedures.MarkDeletedMedForExport(medtoDel.Id.ToString());
                }
                
            }
            catch (Exception ex)
            {
                throw new Exception("Unable to execute procedure to audit deleted med for export.", ex);
            }

            try
            {
                // Unlike the stop path, deletes audit only when UseNgAudit is true, whether or not
                // the call came from the interface.
                if (UseNgAudit())
                {
                    Trace.WriteLine("NG Audit: MedicationRemoved");
                    var datatrail = CreateAuditDataTrail(medtoDel);

                    // The name falls back to the cached m_CurrentPatient, which only Initialize
                    // sets. DeleteMedication does not call Initialize, so an empty name with no
                    // cached patient throws and is rewrapped below.
                    var patientName = string.IsNullOrEmpty(sPatientFullName) ? (string.IsNullOrEmpty(m_CurrentPatient.FirstName) ? "" : m_CurrentPatient.FirstName) + " " + (string.IsNullOrEmpty(m_CurrentPatient.LastName) ? "" : m_CurrentPatient.LastName) : sPatientFullName;
                    GalraNo.Audit.Client.AuditLog.ChartSummary.MedicationRemoved(new Guid(sPersonId), medtoDel.Id, patientName, medtoDel.BrandName, datatrail);
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Error: Failed to log chart access audit event: 'MedicationRemoved'\n\n" + ex.Message);
            }

            return true;
        }
        #endregion

        public void SetMedicationIds(MedicationData medData)
        {
            // Both ids are looked up from the NDC when either one is missing, overwriting the one
            // that was present. A GCN sequence number of 0 counts as missing.
            if (string.IsNullOrEmpty(medData.MedId) || medData.GCN_SeqNo == 0)
            {
                var medDb = new MedicationDbHelper();
                medData.GCN_SeqNo = Convert.ToInt32(medDb.GetMedGcnSeqNo(medData.NdcId));
                medData.MedId = medDb.GetMedId(medData.NdcId);
            }
        }

    }
}
