/*
 * Runs drug-utilization checks for a patient chart and turns each finding into a
 * DrugInteractionProblem. It covers three cases: contraindications against a new diagnosis or
 * SNOMED problem, allergy matches against the patient's active prescriptions, and a full
 * validation of one medication handed to DrugInteractionValidation. Each constructor loads the
 * user's preferences and the enterprise-chart flag first, and the checks read them, so an instance
 * reflects the environment at construction time. The problem builders share one list passed by ref
 * and route each candidate through IsDuplicateProblem, which may also rewrite an entry already in
 * the list. Contraindication problems that fail the display levels are dropped, while allergy
 * problems are kept with their Display and IsSuppressed flags set; allergy and external-interface
 * results are saved, and a failed save throws.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Data.Medication.Sig;

namespace GalraNo.EMR.BusinessLogic.DrugInteraction
{
    /// <summary>
    ///  This class is the high level manager (facade) for rest of application
    ///  to interact with the DUR subsystem
    /// </summary>
    public class DrugInteractionManager : BaseManager
    {
        /// <summary>
        /// Shared middle of the allergy warning text; CreateDrug2AllergyProblem places it between a
        /// level sentence and an ending of "is usually required." or "maybe required.".
        /// </summary>
        private const string DAI_WarningMessageFooter = ".  Action to reduce the adverse effect of this interaction ";
        /// <summary>
        /// When this is false and the enterprise DUR preference is off, findings whose practice
        /// differs from the current one are marked as recorded elsewhere.
        /// </summary>
        private bool m_isEnterpriseChart;
        /// <summary>
        /// User DUR preferences set by the constructors; the checks read them for the stopped-today
        /// rule, display levels, required-text flags and suppression, so they must be loaded before
        /// any check runs.
        /// </summary>
        private DrugInteractionPreference m_prefs;
        private readonly IDrugInteractionDataAccess _dataAccess;
        /// <summary>
        /// Practice the manager was built for; IsDuplicateProblem and the contraindication
        /// recorded-elsewhere test compare against it.
        /// </summary>
        private string currentPracticeID;

        /// <summary>
        /// Loads the USER DUR Preferences
        /// </summary>
        public void LoadDURPreferences()
        {
            PreferenceLoader prefData = new PreferenceLoader();
            // Preferences are looked up by user, enterprise and practice together; the user id
            // from the environment is converted to a 16-bit integer first.
            m_prefs = prefData.GetByUserID(Convert.ToInt16(CurrentEnv.user_id), CurrentEnv.enterprise_id, CurrentEnv.practice_id);
        }

        /// <summary>
        /// Determines if the chart is an enterprise chart
        /// </summary>
        public void SetEnterpriseChart()
        {
            MedicationDbHelper prefData = new MedicationDbHelper();
            // Stores the enterprise-chart answer for the current enterprise and person.
            m_isEnterpriseChart = prefData.GetEnterpriseChart(CurrentEnv.enterprise_id, CurrentEnv.person_id);
        }

        /// <summary>
        /// Loads the USER DUR Preferences
        /// </summary>
        public void LoadDURPreferences(dynamic envState)
        {
            PreferenceLoader prefData = new PreferenceLoader();
            int userId;
            // A UserId that does not parse leaves userId at 0, and the lookup still runs with that
            // value.
            int.TryParse(envState.UserId, out userId);
            m_prefs = prefData.GetByUserID(userId, envState.EnterpriseId, envState.PracticeId);
        }

        /// <summary>
        /// Determines if the chart is an enterprise chart
        /// </summary>
        public void SetEnterpriseChart(dynamic envState)
        {
            MedicationDbHelper prefData = new MedicationDbHelper();
            // Same lookup as SetEnterpriseChart() but with the ids taken from the passed
            // environment object.
            m_isEnterpriseChart = prefData.GetEnterpriseChart(envState.EnterpriseId, envState.PersonId);
        }

        public DrugInteractionManager()
        {
            // Order matters: the data access object comes first, then preferences and the
            // enterprise flag, because the check methods use m_prefs and _dataAccess without null
            // checks.
            _dataAccess = DataAccessFactory.GetDrugInteractionDataAccess();
            LoadDURPreferences();
            SetEnterpriseChart();
            currentPracticeID = CurrentEnv.practice_id;
        }

        public DrugInteractionManager(dynamic envState)
        {
            // Same setup as the parameterless constructor, but from envState, whose UserId,
            // EnterpriseId, PersonId and PracticeId members are bound at run time.
            _dataAccess = DataAccessFactory.GetDrugInteractionDataAccess();
            LoadDURPreferences(envState);
            SetEnterpriseChart(envState);
            currentPracticeID = envState.PracticeId;
        }

        /// <summary>
        /// Peforms a contraindications check against a new diagnosis
        /// </summary>
        /// <param name="patientDiagnosis">Diagnosis object</param>
        /// <param name="bAudit">Should this check be audited</param>
        /// <returns>A list of problems for the new diagnosis</returns>
        public IEnumerable<DrugInteractionProblem> PerformContraindicationsCheckForNewDiagnosis(IDiagnosisData patientDiagnosis, bool bAudit = true)
        {
            // Returns only problems that are displayed and not duplicates; the list is empty when
            // nothing matches.
            List<DrugInteractionProblem> interactionProblemList = new List<DrugInteractionProblem>();

            // Without a person id, no lookup or audit is done and an empty list is returned. A
            // non-empty id must be in Guid format, or the Guid constructor throws.
            if (!string.IsNullOrEmpty(patientDiagnosis.PersonId))
            {
                IEnumerable<Contraindication> patientContraIndList = _dataAccess.GetByDiagnosisCode(new Guid(patientDiagnosis.PersonId), patientDiagnosis.Icd9cmCodeId, patientDiagnosis.EnterpriseId);
                // Keeps entries with no end date (DateTime.MinValue) or an end date that has not
                // passed. Example: if today is day 10, an end date on day 11 always passes, day 9
                // never does, and day 10 passes only when IncludeStoppedToday is set. The filter
                // is deferred, so it runs again when the audit enumerates the list.
                patientContraIndList = patientContraIndList.Where(c => ((c.EndDate == DateTime.MinValue || ((c.EndDate.Date >= DateTime.Now.Date && m_prefs.IncludeStoppedToday) || (c.EndDate.Date > DateTime.Now.Date && !m_prefs.IncludeStoppedToday)))));

                foreach (Contraindication patContraInd in patientContraIndList)
                {
                    // Descriptions from the diagnosis are written onto each contraindication
                    // before its problem is built. GenerateWarning reads SearchICD9MDescription
                    // and, for related entries, Description.
                    if (!string.IsNullOrEmpty(patientDiagnosis.Description))
                    {
                        patContraInd.SearchICD9MDescription = patientDiagnosis.Description;
                    }

                    // A user-entered description replaces the contraindication's own Description,
                    // which changes the warning text for related entries.
                    if (!string.IsNullOrEmpty(patientDiagnosis.UserDescription))
                    {
                        patContraInd.Description = patientDiagnosis.UserDescription;
                    }

                    // Hidden or duplicate contraindications are not added; see
                    // CreateContraIndicationProblem.
                    CreateContraIndicationProblem(patContraInd, m_prefs, ref interactionProblemList);
                }

                if (bAudit)
                {
                    // The audit receives every filtered contraindication, including those not
                    // shown, with the diagnosis creator as the user.
                    _dataAccess.AddDiagnosisDURAudit(patientContraIndList, patientDiagnosis.CreatedBy);
                }
            }

            return interactionProblemList;
        }

        /// <summary>
        /// Perform the Contraindications check for a new Snomed diagnosis (also known as problem).
        /// </summary>
        /// <param name="patientSnomed">The Snomed diagnosis.</param>
        /// <param name="bAudit">if set to <c>true</c> [b audit].</param>
        /// <returns>List of drug interaction problems.</returns>
        public IEnumerable<DrugInteractionProblem> PerformContraindicationsCheckForNewSnomed(ISnomedData patientSnomed, bool bAudit = true)
        {
            List<DrugInteractionProblem> interactionProblemList = new List<DrugInteractionProblem>();

            if (!string.IsNullOrEmpty(patientSnomed.PersonId))
            {
                // Same flow as the ICD-9 check, keyed on the SNOMED concept id. Only the search
                // description is overridden here, so Description keeps its value from the data
                // layer.
                IEnumerable<Contraindication> patientContraIndList = _dataAccess.GetBySnomedCode(new Guid(patientSnomed.PersonId), patientSnomed.ConceptId, patientSnomed.EnterpriseId);
                // Same end-date rule as the diagnosis check: no end date, a future end date, or
                // today's end date when IncludeStoppedToday is set.
                patientContraIndList = patientContraIndList.Where(
                    c =>
                    ((c.EndDate == DateTime.MinValue) ||
                     ((c.EndDate.Date >= DateTime.Now.Date && m_prefs.IncludeStoppedToday) ||
                      (c.EndDate.Date > DateTime.Now.Date && !m_prefs.IncludeStoppedToday))));

                foreach (Contraindication patContraInd in patientContraIndList)
                {
                    if (!string.IsNullOrEmpty(patientSnomed.Description))
                    {
                        patContraInd.SearchICD9MDescription = patientSnomed.Description;
                    }

                    CreateContraIndicationProblem(patContraInd, m_prefs, ref interactionProblemList);
                }

                if (bAudit)
                {
                    _dataAccess.AddDiagnosisDURAudit(patientContraIndList, patientSnomed.CreatedBy);
                }
            }

            return interactionProblemList;
        }

        /// <summary>
        /// Adds a Diagnosis DUR audit
        /// </summary>
        /// <param name="contraindications">List of contraindications</param>
        /// <param name="userId">User ID</param>
        public void AddDiagnosisDURAudit(IEnumerable<Contraindication> contraindications, int userId)
        {
            // Uses a new DrugInteractionDataAccess instance rather than the factory-supplied
            // _dataAccess field.
            DrugInteractionDataAccess drugIntDataAccess = new DrugInteractionDataAccess();
            drugIntDataAccess.AddDiagnosisDURAudit(contraindications, userId);
        }

        /// <summary>
        /// Gets the allergy to drug interactions.
        /// </summary>
        /// <param name="drugAllergy">Drug allergy to check.</param>
        /// <param name="callerId">Caller ID.</param>
        /// <param name="envState">State of the env.</param>
        /// <returns>List of drug interaction problems.</returns>
        public IEnumerable<DrugInteractionProblem> GetAllergyToDrugInteractions(AllergyData drugAllergy, DrugInteractionProblem.eCallerID callerId, dynamic envState)
        {
            // DUR on Allergy 2 Drug.

            // 1. Get list of Medications from Chart Page
            List<DrugInteractionProblem> interactionProblemList = new List<DrugInteractionProblem>();

            MedicationDbHelper medDataHelper = new MedicationDbHelper();
            medDataHelper.GetAllPatientMedications(envState.PersonId, envState.EnterpriseId);
            PatientMedicationLoader patMedLoader = new PatientMedicationLoader();
            // Active medications for the person; IncludeStoppedToday decides whether those stopped
            // today count.
            List<PatientMedication> patMedList = patMedLoader.GetActiveListByPatientID(envState.PersonId, envState.EnterpriseId, m_prefs.IncludeStoppedToday);

            // 2. Loop around List of Medications checking agents with Allergy Data List from Chart Page
            // 3. return any found interactions from SelectAll call on data layer 2 Allergy Methods.
            foreach (PatientMedication pat in patMedList)
            {
                // Every medication adds its findings to the same list, so IsDuplicateProblem can
                // merge matches across medications.
                Allergy2DrugCheck(drugAllergy, pat, ref interactionProblemList, callerId, envState);
            }

            // Nothing is saved when no problem was found. Otherwise the whole list is saved in one
            // call, and the audit id and mask it returns are not kept.
            if (interactionProblemList.Any())
            {
                DrugInteractionProblemSaver intProbSaver = new DrugInteractionProblemSaver();
                string newAuditId = null;
                int newAuditMask = 0;

                // Save signals failure by returning false, which becomes an exception, so the
                // caller does not receive an unsaved list.
                if (!intProbSaver.Save(interactionProblemList, ref newAuditId, ref newAuditMask))
                {
                    throw new Exception("Failed to save Drug Interaction");
                }
            }

            return interactionProblemList;
        }

        /// <summary>
        /// Validates the drug interactions for external interface.
        /// </summary>
        /// <param name="CurrentMed">Medication.</param>
        /// <param name="NewPatientMed2Check">Patient medication to check.</param>
        /// <param name="DIXPrefs4Review">Drug interaction preferences.</param>
        /// <param name="bIsRenew">if set to <c>true</c> is renewal.</param>
        /// <param name="bIsReviewMode">if set to <c>true</c> is review mode.</param>
        /// <param name="bIgnoreAcknowledgedProblems">if set to <c>true</c> [b ignore acknowledged problems].</param>
        /// <param name="pTempMeds">Temporary medication.</param>
        /// <param name="pEnvVars">State of the env.</param>
        public void ValidateDrugInteractionsForExternalInterface(MedicationData CurrentMed, PatientMedication NewPatientMed2Check, DrugInteractionPreference DIXPrefs4Review, bool bIsRenew, bool bIsReviewMode, bool bIgnoreAcknowledgedProblems, ArrayList pTempMeds, dynamic pEnvVars)
        {
            // A missing NDC id is looked up and set on CurrentMed by ref before validation.
            // ValidateInteraction throws without it when no patient medication is given.
            if (string.IsNullOrEmpty(CurrentMed.NdcId))
            {
                MedicationDbHelper medDataHelper = new MedicationDbHelper();
                medDataHelper.SetMedicationNDC_ID(ref CurrentMed);
            }

            IMedicationData currentMedData = new MedicationDataBO(typeof(MedicationDataBO), pEnvVars);
            // No patient is passed, so ValidateInteraction loads it by person id; the caller id
            // marks the findings as coming from the enterprise interface.
            this.ValidateInteraction(CurrentMed, NewPatientMed2Check, DIXPrefs4Review, bIsRenew, bIsReviewMode, bIgnoreAcknowledgedProblems, pTempMeds, pEnvVars.EnterpriseId, pEnvVars.PracticeId, pEnvVars.PersonId, pEnvVars.UserId, null, DrugInteractionProblem.eCallerID.EQ_ENTERPRISE, currentMedData);

            // Only a non-empty result is saved; the audit id and mask returned by the saver are
            // then stored on the medication.
            if (CurrentMed.DrugInteractionList != null && CurrentMed.DrugInteractionList.Count > 0)
            {
                DrugInteractionProblemSaver intProbSaver = new DrugInteractionProblemSaver();
                string auditID = null;
                int auditMask = 0;

                if (!intProbSaver.Save(CurrentMed.DrugInteractionList, ref auditID, ref auditMask))
                {
                    throw new Exception("Failed to save Drug Interaction");
                }
                else
                {
                    CurrentMed.DurAuditId = auditID;
                    CurrentMed.DurAuditMask = auditMask;
                }
            }
        }

        /// <summary>
        /// Validates the interactions of a medication.
        /// Returns true if there are no validation errors.
        /// </summary>
        /// <param name="CurrentMed">Medication.</param>
        /// <param name="NewPatientMed2Check">Patient medication to check.</param>
        /// <param name="DIXPrefs4Review">Drug interaction preferences.</param>
        /// <param name="bIsRenew">if set to <c>true</c> is renewal.</param>
        /// <param name="bIsReviewMode">if set to <c>true</c> is review mode.</param>
        /// <param name="bIgnoreAcknowledgedProblems">if set to <c>true</c> [ignore acknowledged problems].</param>
        /// <param name="pTempMeds">Temporary medication.</param>
        /// <param name="sEnterpriseID">Enterprise ID</param>
        /// <param name="sPracticeID">Practice ID</param>
        /// <param name="sPersonID">Person ID</param>
        /// <param name="sUserID">User ID</param>
        /// <param name="CurrentPatient">The current patient.</param>
        /// <param name="eCallerID">The caller ID.</param>
        /// <param name="medDataBO">The medication data loader object</param>
        /// <returns>True if SUCCESS</returns>
        public bool ValidateInteraction(MedicationData CurrentMed, PatientMedication NewPatientMed2Check, DrugInteractionPreference DIXPrefs4Review, bool bIsRenew, bool bIsReviewMode, bool bIgnoreAcknowledgedProblems, ArrayList pTempMeds, string sEnterpriseID, string sPracticeID, string sPersonID, string sUserID, Patient CurrentPatient, DrugInteractionProblem.eCallerID eCallerID, IMedicationData medDataBO)
        {
            // Only an empty string falls back to CurrentEnv; a null argument stays null. With a
            // null person id, no patient is loaded and CurrentPatient stays as passed.
            string pid = sPersonID != string.Empty ? sPersonID : CurrentEnv.person_id;
            string uid = sUserID != string.Empty ? sUserID : CurrentEnv.user_id;
            string pracid = sPracticeID != string.Empty ? sPracticeID : CurrentEnv.practice_id;
            // A patient that is passed in is used as is. Otherwise the patient is loaded by person
            // and practice, and a failed load throws.
            if (CurrentPatient == null && pid != null)
            {
                PatientLoader patLoader = new PatientLoader();
                CurrentPatient = patLoader.GetByPersonID(pid, pracid);
                if (CurrentPatient == null)
                {
                    throw new Exception("Failed to get patient by patient ID.");
                }
            }

            PatientMedication patMed;
            // Without a patient medication, one is built from CurrentMed, which then needs an NDC
            // id. The unique id is the medication id in upper case.
            if (NewPatientMed2Check == null)
            {
                if (string.IsNullOrEmpty(CurrentMed.NdcId))
                {
                    throw new Exception("Failed to Validate Interactions; ndc id was not set.");
                }

                patMed = CurrentMed.CreatePatientMedication();
                patMed.PracticeID = CurrentMed.PracticeId;
                patMed.UniqueID = CurrentMed.Id.ToString().ToUpper();
            }
            else
            {
                // A supplied patient medication is reused and gets the generic-selection and
                // representative-NDC flags as "Y" or "N"; the searched name is copied only for a
                // representative NDC.
                patMed = NewPatientMed2Check;
                patMed.IsGenericSelected = CurrentMed.PrescribeData.SelectedGenericInd ? "Y" : "N";
                patMed.ReprNDC_Indicator = CurrentMed.PrescribeData.Reprndc ? "Y" : "N";
                if (CurrentMed.PrescribeData.Reprndc) { patMed.SearchedMedicationName = CurrentMed.SearchedMedName; }
            }

            // An HICL sequence of -1 on the medication is filled in from the patient medication.
            if (CurrentMed != null && CurrentMed.HICL_SeqNo == -1)
            {
                CurrentMed.HICL_SeqNo = patMed.HICL_SeqNo;
            }

            if (bIsRenew)
            {
                patMed.RenewParentID = CurrentMed.RenewParentId;
            }

            // The validator gets the enterprise and practice arguments as passed, but the resolved
            // person and user ids.
            DrugInteractionValidation dur = new DrugInteractionValidation(sEnterpriseID, sPracticeID, pid, uid);
            dur.CallerID = eCallerID;

            // interactionPrefs always comes from the medication data object; DIXPrefs4Review falls
            // back to the same source when it is null.
            DrugInteractionPreference interactionPrefs = medDataBO.GetDIXPreference();

            if (DIXPrefs4Review == null)
            {
                DIXPrefs4Review = medDataBO.GetDIXPreference();
            }

            // In review mode, interactionPrefs is the preference object and DIXPrefs4Review's
            // flags choose which checks run, with the remaining arguments fixed. Otherwise
            // DIXPrefs4Review is passed whole, along with the user, the renewal flag and the
            // temporary medications.
            if (bIsReviewMode)
            {
                CurrentMed.DrugInteractionList = dur.Validate(interactionPrefs, CurrentPatient, patMed, DIXPrefs4Review.CheckContraIndication, DIXPrefs4Review.CheckDrug2Allergy, DIXPrefs4Review.CheckDrug2Drug, DIXPrefs4Review.CheckDuplicateMedication, DIXPrefs4Review.CheckOBTADOR, false, DIXPrefs4Review.CheckLabInteraction, DIXPrefs4Review.CheckUDA, DIXPrefs4Review.CheckPediatricPrecautions, DIXPrefs4Review.CheckGeriatricPrecautions, true, null);
            }
            else
            {
                CurrentMed.DrugInteractionList = dur.Validate(DIXPrefs4Review, CurrentPatient, patMed, uid, bIsRenew, pTempMeds);
            }

            // adds in searched med name
            if (CurrentMed.DrugInteractionList != null)
            {
                // Every problem's EntityName is overwritten with the searched medication name,
                // replacing any name set by the validator.
                CurrentMed.DrugInteractionList.ForEach(di => di.EntityName = CurrentMed.SearchedMedName);
            }

            // Returns true whenever no exception was thrown; the findings are left in
            // CurrentMed.DrugInteractionList.
            return true;
        }

        // Alllergy 2 Drug
        private void Allergy2DrugCheck(AllergyData currentAllergy, PatientMedication NewMedicationItem, ref List<DrugInteractionProblem> DrugIntProblemList, DrugInteractionProblem.eCallerID callerId, dynamic envState)
        {
            // For check Alergies/Intolerances
            List<PairedSimpleDBValue> agentID2CompndIds = _dataAccess.GetHicRoot(NewMedicationItem.HICL_SeqNo);

            // Checks one allergy against one medication. GetHicRoot yields pairs of an allergy id
            // (Key) and a root HIC sequence (SimpleValue) for the medication. A null result
            // produces a single level -1 "not screened" problem.
            DAM PatientMedDAMItem;

            if (agentID2CompndIds == null)
            {
                // The DAM carries the medication's HICL sequence as its id, so the level -1
                // problem names the unscreened medication.
                PatientMedDAMItem = new DAM { DAM_ID = NewMedicationItem.HICL_SeqNo, Description = currentAllergy.Description };
                this.CreateDrug2AllergyProblem(-1, PatientMedDAMItem, ref DrugIntProblemList, NewMedicationItem.HICL_SeqNo, callerId, envState, NewMedicationItem);
                return;
            }

            // For a medication allergy, a pair matches when the allergy id equals either the
            // pair's key or its root. Example: the pair ("12", "5") matches allergy id "12" with
            // DAM_ID 12, or "5" with DAM_ID 5; RootHIC_Seqn is 5 in both cases. An empty allergy
            // id or key never matches.
            if (currentAllergy.AllergyTypeId == 1)  // 1 = Medication
            {
                foreach (PairedSimpleDBValue agentID2CompndIdItem in agentID2CompndIds)
                {
                    string allergyId = agentID2CompndIdItem.Key;
                    string rootHicSeqn = agentID2CompndIdItem.SimpleValue;

                    if (!string.IsNullOrEmpty(currentAllergy.AllergyId) && !string.IsNullOrEmpty(allergyId) && (currentAllergy.AllergyId == allergyId || currentAllergy.AllergyId == rootHicSeqn))
                    {
                        PatientMedDAMItem = new DAM { DAM_ID = currentAllergy.AllergyId == allergyId ? Convert.ToInt32(allergyId) : Convert.ToInt32(rootHicSeqn), RootHIC_Seqn = Convert.ToInt32(rootHicSeqn), Description = currentAllergy.Description, PracticeID = currentAllergy.PracticeId, RxnDescription = currentAllergy.RxnDesc, IntoleranceInd = currentAllergy.IntoleranceInd };
                        this.CreateDrug2AllergyProblem(1, PatientMedDAMItem, ref DrugIntProblemList, NewMedicationItem.HICL_SeqNo, callerId, envState, NewMedicationItem);
                    }
                }
            }
            else
            {
                // Load the master memory list of dams loaded from database
                DAMLoader damDataLoader = new DAMLoader();
                // Other allergy types are compared by allergen group and cross-sensitivity; when
                // the medication has no DAM entries, nothing is reported.
                List<DAM> patMedDAMList = damDataLoader.GetMedicationDAMList(NewMedicationItem.HICL_SeqNo);
                if (patMedDAMList == null || patMedDAMList.Count == 0)
                {
                    return;
                }

                // Need to get a list of dams with only checking the allergyID.  Used checked list to check against the master list.
                List<DAM> checkingDAMList = _dataAccess.GetAllergenGroupCrossSensitivity(currentAllergy);

                // The allergen-group list goes in the first parameter and the medication's DAM
                // list in the second; the overload builds its problems from the first list's
                // entries.
                this.Allergy2DrugCheck(checkingDAMList, patMedDAMList, callerId, envState, ref DrugIntProblemList, NewMedicationItem.HICL_SeqNo, NewMedicationItem);
            }
        }

        /// <summary>
        /// Compares every entry of the first list with every entry of the second; a null or empty
        /// list on either side yields nothing.
        /// </summary>
        private void Allergy2DrugCheck(List<DAM> PatientAllergyDAMList, List<DAM> CheckingDAMList, DrugInteractionProblem.eCallerID callerId, dynamic envState, ref List<DrugInteractionProblem> DrugIntProblemList, int Med_Hicl_seqno, PatientMedication newMedicationItem)
        {
            if (PatientAllergyDAMList == null || PatientAllergyDAMList.Count <= 0) { return; }
            if (CheckingDAMList == null || CheckingDAMList.Count <= 0) { return; }

            foreach (DAM patAllergyDAM in PatientAllergyDAMList)
            {
                foreach (DAM patMedDam in CheckingDAMList)
                {
                    int severityLevel = 0;
                    // The first rule that holds sets the level, so each pair gives at most one
                    // problem: 1 for an id match on HIC or root HIC sequence, 2 for the same
                    // allergy group, 3 for the same cross-sensitivity. Example: DAM_ID 7 against
                    // HIC_Seqn 7 is level 1 even if the groups also match.
                    if (patAllergyDAM.DAM_ID == patMedDam.HIC_Seqn || patAllergyDAM.DAM_ID == patMedDam.RootHIC_Seqn)
                    {
                        severityLevel = 1;
                    }
                    else if (patAllergyDAM.AllergyGroup == patMedDam.AllergyGroup)
                    {
                        severityLevel = 2;
                    }
                    else if (patAllergyDAM.CrossSensitivity == patMedDam.CrossSensitivity)
                    {
                        severityLevel = 3;
                    }

                    // Level 0 means no relation and no problem. One entry matching several
                    // medication DAMs can produce several candidates, which IsDuplicateProblem
                    // filters.
                    if (severityLevel > 0)
                    {
                        this.CreateDrug2AllergyProblem(severityLevel, patAllergyDAM, ref DrugIntProblemList, Med_Hicl_seqno, callerId, envState, newMedicationItem);
                    }
                }
            }
        }

        private void CreateDrug2AllergyProblem(int nSeverityLevel, DAM PatientMedDAMItem, ref List<DrugInteractionProblem> InteractionProblemList, int hicl_seqno, DrugInteractionProblem.eCallerID callerId, dynamic envState, PatientMedication newMedicationItem)
        {
            int userId;
            // An unparsable user id leaves both CreatedBy and the suppression lookup user at 0.
            int.TryParse(envState.UserId, out userId);

            // Cause starts as the DAM id in invariant culture and may gain a recorded-elsewhere
            // suffix below.
            DrugInteractionProblem d2aProb = new DrugInteractionProblem
            {
                SeverityLevel = nSeverityLevel,
                Problem = PatientMedDAMItem,
                IsRequired = m_prefs.TextRequired4Allergy,
                Cause = PatientMedDAMItem.DAM_ID.ToString(CultureInfo.InvariantCulture),
                WarningType = DrugInteractionProblem.eWarningType.DAT,
                SourceID = (int)callerId,
                CreatedBy = userId,
                EventType = DrugInteractionProblem.eProblemEventType.DAI_ALLERGY,
            };

            // A null description gives just "Intolerance " or "Patient Allergy ", with no dash.
            if (PatientMedDAMItem.IntoleranceInd)
            {
                d2aProb.Warning = "Intolerance " + (PatientMedDAMItem.Description == null ? "" : "- " + PatientMedDAMItem.Description);
            }
            else
            {
                d2aProb.Warning = "Patient Allergy " + (PatientMedDAMItem.Description == null ? "" : "- " + PatientMedDAMItem.Description);
            }

            d2aProb.OverideText = string.Empty;
            d2aProb.PracticeID = PatientMedDAMItem.PracticeID;
            d2aProb.Description = string.Empty;
            d2aProb.EntityName = PatientMedDAMItem.Description;
            // Description always ends up as a reaction line, replacing the empty value set just
            // above; without reaction text it reads "Reaction - Unspecified".
            d2aProb.Description = !string.IsNullOrEmpty(PatientMedDAMItem.RxnDescription) ? string.Format("Reaction - {0}", PatientMedDAMItem.RxnDescription) : "Reaction - Unspecified";

            // suppress alert switch rule #0001
            if (m_prefs.PracticeSuppressDUR)
            {
                // The suppression key depends on the level: the DAM id for 1, the allergy group
                // for 2 and the cross-sensitivity for 3. Level -1 is never checked, so
                // IsSuppressed keeps its default. "I" marks an intolerance and "A" an allergy.
                if (nSeverityLevel == 1)
                {
                    d2aProb.IsSuppressed = _dataAccess.IsDURAlertSuppressed(2, hicl_seqno.ToString(CultureInfo.InvariantCulture), PatientMedDAMItem.DAM_ID.ToString(CultureInfo.InvariantCulture), nSeverityLevel.ToString(CultureInfo.InvariantCulture), PatientMedDAMItem.IntoleranceInd ? "I" : "A", m_prefs, envState.EnterpriseId, envState.PracticeId, envState.PersonId, userId);
                }
                else if (nSeverityLevel == 2)
                {
                    d2aProb.IsSuppressed = _dataAccess.IsDURAlertSuppressed(2, hicl_seqno.ToString(CultureInfo.InvariantCulture), PatientMedDAMItem.AllergyGroup.ToString(CultureInfo.InvariantCulture), nSeverityLevel.ToString(CultureInfo.InvariantCulture), PatientMedDAMItem.IntoleranceInd ? "I" : "A", m_prefs, envState.EnterpriseId, envState.PracticeId, envState.PersonId, userId);
                }
                else if (nSeverityLevel == 3)
                {
                    d2aProb.IsSuppressed = _dataAccess.IsDURAlertSuppressed(2, hicl_seqno.ToString(CultureInfo.InvariantCulture), PatientMedDAMItem.CrossSensitivity.ToString(CultureInfo.InvariantCulture), nSeverityLevel.ToString(CultureInfo.InvariantCulture), PatientMedDAMItem.IntoleranceInd ? "I" : "A", m_prefs, envState.EnterpriseId, envState.PracticeId, envState.PersonId, userId);
                }
            }

            string warningContent = string.Empty;

            // Levels 1 to 3 and -1 each get a closing sentence; any other level leaves it empty.
            // Example: level 3 gives the cross-sensitivity sentence, then the footer, then "maybe
            // required.".
            switch (nSeverityLevel)
            {
                case 1:
                    warningContent = "This is an Ingredient level interaction" + DAI_WarningMessageFooter + "is usually required.";
                    break;
                case 2:
                    warningContent = "This is a Specific allergen group level interaction" + DAI_WarningMessageFooter + "is usually required.";
                    break;
                case 3:
                    warningContent = "This is a Cross-sensitivity allergen group level interaction" + DAI_WarningMessageFooter + "maybe required.";
                    break;
                case -1:
                    warningContent = "Failed to find ingredient list for medication. Medication NOT screened.";

                    break;
            }

            // Chart callers name the allergen in the detail; all other callers name the
            // medication.
            if (callerId == DrugInteractionProblem.eCallerID.EQ_CHART)
            {
                if (nSeverityLevel == -1)
                {
                    d2aProb.WarningDetail = PatientMedDAMItem.Description;
                    d2aProb.CauseText = PatientMedDAMItem.Description;
                }
                else
                {
                    if (PatientMedDAMItem.IntoleranceInd)
                    {
                        d2aProb.WarningDetail = "The patient has a recorded intolerance to " + PatientMedDAMItem.Description;
                        d2aProb.CauseText = PatientMedDAMItem.Description;
                    }
                    else
                    {
                        d2aProb.WarningDetail = "The patient has a recorded allergy to " + PatientMedDAMItem.Description;
                        d2aProb.CauseText = PatientMedDAMItem.Description;
                    }
                }
            }
            else
            {
                // GenericOrBrand "Y", in any letter case, gives the generic name alone; otherwise
                // the result is "Brand (Generic)", so brand A with generic b gives "A (b)".
                string medName = (!string.IsNullOrEmpty(newMedicationItem.GenericOrBrand) && newMedicationItem.GenericOrBrand.ToUpper() == "Y") ? newMedicationItem.GenericName : newMedicationItem.BrandName + " (" + newMedicationItem.GenericName + ")";
                d2aProb.WarningDetail = "The patient has an active prescription for " + medName;
                d2aProb.CauseText = PatientMedDAMItem.Description;
            }

            // Both the audit key and CauseText are the allergen description.
            d2aProb.DUR_Audit_Key = d2aProb.CauseText;
            d2aProb.Display = DAM.Display(m_prefs, nSeverityLevel);
            // The detail becomes the first sentence, then ".\r\n", then the level sentence.
            d2aProb.WarningDetail = d2aProb.WarningDetail + ".\r\n" + warningContent;

            // DAI Lookup
            // 1 - This is check if the patient is currently prescribed a medication
            if (!m_isEnterpriseChart && !m_prefs.EnterpriseDURPref && !string.IsNullOrEmpty(newMedicationItem.PracticeID) && newMedicationItem.PracticeID != envState.PracticeId)
            {
                d2aProb.IsRecordedElsewhere = true;
                d2aProb.Cause = d2aProb.Cause + "|Recorded Elsewhere";
                d2aProb.WarningDetail = "An allergy or intolerance or cross sensitivity to this drug is recorded elsewhere within the enterprise.";
            }

            // Allergy problems are added whatever their Display value; only duplicates are
            // skipped.
            if (!IsDuplicateProblem(InteractionProblemList, d2aProb))
            {
                InteractionProblemList.Add(d2aProb);
            }
        }

        private void CreateContraIndicationProblem(Contraindication patContraInd, DrugInteractionPreference prefs, ref List<DrugInteractionProblem> interactionProblemList)
        {
            // Builds one contraindication problem; the severity comes from the contraindication
            // and the cause is its brand name.
            DrugInteractionProblem contraIndProb = new DrugInteractionProblem();
            contraIndProb.Description = Resources.DUR_DESC_CONTRAINDICATION;
            contraIndProb.Problem = patContraInd;
            contraIndProb.IsRequired = prefs.TextRequired4ContraIndication;
            contraIndProb.Cause = patContraInd.BrandName;
            contraIndProb.WarningType = DrugInteractionProblem.eWarningType.DAC;
            contraIndProb.EventType = DrugInteractionProblem.eProblemEventType.DAI_CONTRAINDICATION;
            contraIndProb.SeverityLevel = patContraInd.SeverityLevel;
            contraIndProb.CauseText = patContraInd.BrandName + " Rx";
            contraIndProb.EntityName = patContraInd.MedicationName;
            contraIndProb.PracticeID = patContraInd.PracticeID;
            contraIndProb.Warning = string.Format(Resources.DUR_WARNING_CONTRAINDICATION, patContraInd.SearchICD9M);
            contraIndProb.WarningDetail = contraIndProb.Warning;

            // Compares the severity with the user's level for direct or related entries.
            contraIndProb.Display = Display(
                patContraInd,
                prefs.UseContraIndicationLevel,
                prefs.ContraIndicationDURDirectLevel,
                prefs.ContraIndicationDirectLevel,
                prefs.ContraIndicationDURRelatedLevel,
                prefs.ContraIndicationRelatedLevel);

            // Shown problems get the severity-specific detail from GenerateWarning; hidden ones
            // keep the short warning text.
            if (contraIndProb.Display)
            {
                contraIndProb.WarningDetail = GenerateWarning(patContraInd, patContraInd.SearchICD9MDescription);
            }

            // DAI Lookup
            // 1 - This is check if the patient is currently prescribed a medication
            if (!m_isEnterpriseChart && !m_prefs.EnterpriseDURPref && !String.IsNullOrEmpty(patContraInd.PracticeID) && patContraInd.PracticeID != currentPracticeID)
            {
                contraIndProb.IsRecordedElsewhere = true;
                contraIndProb.Cause = contraIndProb.Cause + "|Recorded Elsewhere";
                contraIndProb.WarningDetail = "There is a contraindication to a medication recorded elsewhere in the enterprise.";
                contraIndProb.EntityName = "<Restricted>";
            }

            // IsDuplicateProblem runs first, so a matching entry may be rewritten even when this
            // problem is hidden; hidden problems are never added.
            if (!IsDuplicateProblem(interactionProblemList, contraIndProb) && contraIndProb.Display)
            {
                interactionProblemList.Add(contraIndProb);
            }
        }

        private bool Display(Contraindication contraindication, bool useContraindicationLevel, int contraindicationDURDirectLevel, int contraindicationDirectLevel, int contraindicationDURRelatedLevel, int contraindicationRelatedLevel)
        {
            int userSetting = 0;
            // NavCode 1 marks a direct contraindication, and any other value uses the related
            // levels; useContraindicationLevel picks the DUR level over the plain one.
            bool isDirect = contraindication.NavCode == 1;
            if (isDirect)
            {
                userSetting = useContraindicationLevel ? contraindicationDURDirectLevel : contraindicationDirectLevel;
            }
            else
            {
                userSetting = useContraindicationLevel ? contraindicationDURRelatedLevel : contraindicationRelatedLevel;
            }

            // The problem is shown when its severity is at or below the chosen level. Example:
            // severity 2 is shown with level 3 and hidden with level 1.
            return contraindication.SeverityLevel <= userSetting;
        }

        private string GenerateWarning(Contraindication contraindication, string diagnosisDescription)
        {
            string warning;

            string contraindicationDiagDescr = diagnosisDescription;

            // Related entries format the contraindication description together with the diagnosis
            // description; direct entries append " exists." to the diagnosis description.
            if (contraindication.NavCode != 1)
            {
                contraindicationDiagDescr = string.Format(Resources.DUR_WARNING_DETAIL_CONTRAINDICATION_ADDITIONAL, contraindication.Description, diagnosisDescription);
            }
            else
            {
                contraindicationDiagDescr = contraindicationDiagDescr + " exists.";
            }

            // Severities 1 and 2 have their own templates, and every other value uses the default
            // one. The drug is named generically when SelectedGeneric is set, otherwise by brand.
            switch (contraindication.SeverityLevel)
            {
                case 1:
                    warning = string.Format(Resources.DUR_WARNING_DETAIL_CONTRAINDICATION_SEV_1, contraindication.SelectedGeneric ? contraindication.GenericName : contraindication.BrandName, contraindicationDiagDescr);
                    break;
                case 2:
                    warning = string.Format(Resources.DUR_WARNING_DETAIL_CONTRAINDICATION_SEV_2, contraindication.SelectedGeneric ? contraindication.GenericName : contraindication.BrandName, contraindicationDiagDescr);
                    break;
                default:
                    warning = string.Format(Resources.DUR_WARNING_DETAIL_CONTRAINDICATION_DEFAULT, contraindication.SelectedGeneric ? contraindication.GenericName : contraindication.BrandName, contraindicationDiagDescr);
                    break;
            }

            return warning;
        }

        private bool IsDuplicateProblem(List<DrugInteractionProblem> interactionProblemList, DrugInteractionProblem itemToCheck)
        {
            bool returnValue = false;

            // Two problems count as the same when cause text, severity, detail and warning type
            // all match; practice and Cause are not compared.
            var itemMatched = interactionProblemList.Where(s => s.CauseText == itemToCheck.CauseText && s.SeverityLevel == itemToCheck.SeverityLevel && s.WarningDetail == itemToCheck.WarningDetail && s.WarningType == itemToCheck.WarningType);
            returnValue = itemMatched.Any();

            if (returnValue)
            {
                // If the new item belongs to this practice or has none, the first matching entry
                // is made local: it takes the current practice, is no longer recorded elsewhere,
                // and its Cause is cut at the suffix. Example: "123|Recorded Elsewhere" becomes
                // "123".
                if (itemToCheck.PracticeID == currentPracticeID || string.IsNullOrEmpty(itemToCheck.PracticeID))
                {
                    int itemIndex = interactionProblemList.IndexOf(itemMatched.First());

                    // item we are checking on the list should be in unelavateds mode
                    interactionProblemList[itemIndex].PracticeID = currentPracticeID;
                    interactionProblemList[itemIndex].IsRecordedElsewhere = false;

                    if (!string.IsNullOrEmpty(interactionProblemList[itemIndex].Cause) && interactionProblemList[itemIndex].Cause.Contains("|Recorded Elsewhere"))
                    {
                        int loc = interactionProblemList[itemIndex].Cause.IndexOf("|Recorded Elsewhere");
                        string disposeString = interactionProblemList[itemIndex].Cause;
                        interactionProblemList[itemIndex].Cause = disposeString.Substring(0, loc);
                    }
                }
            }

            // True for any match, local or not, so the caller skips adding the new item.
            return returnValue;
        }
    }
}
