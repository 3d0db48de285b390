/*
 * Runs drug-interaction, contraindication and vaccine checks for a patient and shows the results
 * in a modal DrugInteractionForm. Each instance keeps the enterprise, practice, person and user
 * IDs, a caller ID and a medication data object set by one of its constructors. It loads the
 * interaction preferences and the patient on first use and keeps them, so later calls on the same
 * instance reuse them. Medication validation goes to DrugInteractionManager, which fills
 * MedData.DrugInteractionList, and then to ShowDrugInteractionResults, which shows that list and
 * copies edits back; contraindication and vaccine reviews build their lists with
 * DrugInteractionValidation. Most public methods catch exceptions, write them to Trace and return
 * false, and what true means differs from method to method.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.EMR.Data.Medication;
using System.Windows.Forms;
using System.Diagnostics;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Medication.Sig;
using GalraNo.EMR.BusinessLogic.DrugInteraction;
using SP = GalraNo.EMR.Data.StoredProcedure;

namespace GalraNo.EMR.Dialogs.Popups
{
    public class DrugIneractionImpl: IDrugInteraction
    {
        /// <summary>
        /// Interaction preferences, loaded from m_IMDataBO on first need and then shared by every
        /// method of this instance; ReviewInteraction changes four of its flags for the length of
        /// one validation.
        /// </summary>
        private DrugInteractionPreference m_DIXPreferences;
        private IMedicationData m_IMDataBO;
        /// <summary>
        /// Problems for the last NDC passed to ShowMedHistoryInteractions; only that method reads
        /// or writes it.
        /// </summary>
        private List<DrugInteractionProblem> m_DrugIntProblemList;
        /// <summary>
        /// Patient used by the vaccine reviews and passed to the manager. It is set by the
        /// env-object constructor or loaded on the first vaccine review, and then kept for later
        /// calls on this instance.
        /// </summary>
        private Patient m_CurrentPatient = null;
        private PatientLoader m_PatientLoader;

        #region private private fields

        private bool m_bIsEnterpriseChart = false;
        private string m_sEnterpriseID = string.Empty;
        private string m_sPracticeID = string.Empty;
        /// <summary>
        /// Person and user IDs stay empty unless the env-object constructor sets them, so the
        /// manager receives empty strings for them otherwise.
        /// </summary>
        private string m_sPersonID = string.Empty;
        private string m_sUserID = string.Empty;
        #endregion private private fields

        #region public properties

        /// <summary>
        /// Passed to DrugInteractionManager by both ValidateInteraction overloads; the
        /// contraindication and vaccine methods set their own caller on DrugInteractionValidation
        /// instead.
        /// </summary>
        public DrugInteractionProblem.eCallerID CallerID { get; private set; }
        #endregion public properties


        [Obsolete("Use the constructor that specifies Enterprise and Practice IDs.")]
        public DrugIneractionImpl()
        {
            // Every instance needs a data object, because the preferences, the med-history
            // problems and the refreshed medication all come from it.
            m_IMDataBO = new MedicationDataBO();
            //set the caller id = 1
            CallerID = DrugInteractionProblem.eCallerID.RX;

            // The enterprise flag and IDs are read from the global Cache.CurrentEnv once, at
            // construction; later changes to that environment do not reach this instance.
            m_bIsEnterpriseChart = Cache.CurrentEnv.bEnterpriseChart;
            m_sEnterpriseID = Cache.CurrentEnv.enterprise_id;
            m_sPracticeID = Cache.CurrentEnv.practice_id;
        }

        public DrugIneractionImpl(bool bIsEnterpriseChart, string sEnterpriseID, string sPracticeID, DrugInteractionProblem.eCallerID eCallerID)
            : this()
        {
            m_bIsEnterpriseChart = bIsEnterpriseChart;
            m_sEnterpriseID = sEnterpriseID;
            m_sPracticeID = sPracticeID;
            CallerID = eCallerID;
        }

        public DrugIneractionImpl(object pEnvVars)
        {
            // Every member is read through dynamic binding, so any object with these property
            // names works; a missing member or an unconvertible value fails at run time with a
            // binder exception. Unlike the other constructors, this one never reads
            // Cache.CurrentEnv.
            m_IMDataBO = new MedicationDataBO((dynamic)pEnvVars);
            m_bIsEnterpriseChart = ((dynamic)pEnvVars).IsEnterpriseChart;
            m_sEnterpriseID = ((dynamic)pEnvVars).EnterpriseId;
            m_sPracticeID = ((dynamic)pEnvVars).PracticeId;
            m_sPersonID = ((dynamic)pEnvVars).PersonId;
            m_sUserID = ((dynamic)pEnvVars).UserId;
            m_CurrentPatient = ((dynamic)pEnvVars).CurrentPatient;
            CallerID = ((dynamic)pEnvVars).CallerId;
        }

        /// <summary>
        /// Returns true when no problems are found or after the dialog closes, whatever its result.
        /// Returns false when there is no data object, when the form keeps no problems
        /// (ProblemCount 0) or on an exception.
        /// </summary>
        public bool ShowMedHistoryInteractions(string NDC_ID)
        {
            try
            {
                if (m_IMDataBO == null) return false;
                m_DrugIntProblemList = m_IMDataBO.GetDIXProblemList(NDC_ID);
                if (m_DrugIntProblemList == null || m_DrugIntProblemList.Count == 0)
                    return true;

                // The preferences are loaded only if no earlier call on this instance has loaded
                // them.
                if (m_DIXPreferences == null)
                    m_DIXPreferences = m_IMDataBO.GetDIXPreference();

                DrugInteractionForm fDurInteraction = new DrugInteractionForm(m_DIXPreferences, m_DrugIntProblemList);
                if (fDurInteraction != null && fDurInteraction.ProblemCount > 0)
                {
                    fDurInteraction.ShowDialog();
                    return true;
                }
                else
                    return false;
            }
            catch (Exception eX)
            {
                Trace.WriteLine("ShowMedHistoryInteractions Ex:" + eX.ToString());
                return false;
            }
        }

        /// <summary>
        /// Checks the code as a non-SNOMED code, with the person and enterprise resolved from
        /// Cache.CurrentEnv further down the chain.
        /// </summary>
        public bool ShowTemplateContraindications(string ICD9CMCodeID)
        {
            List<DrugInteractionProblem> InteractionList = new List<DrugInteractionProblem>();
            return ShowTemplateContraindications(ICD9CMCodeID, false);
        }

        /// <summary>
        /// Passes a null PersonID and a throwaway list, so the caller sees only the dialog and the
        /// return value.
        /// </summary>
        public bool ShowTemplateContraindications(string ICD9CMCodeID, bool IsSnomed)
        {
            List<DrugInteractionProblem> InteractionList = new List<DrugInteractionProblem>();
            return ShowTemplateContraindications(ICD9CMCodeID, null, ref InteractionList, IsSnomed);
        }

        /// <summary>
        /// Fills the caller's list by reference, so the found problems stay available after the
        /// dialog.
        /// </summary>
        public bool ShowTemplateContraindications(string ICD9CMCodeID, string PersonID, ref List<DrugInteractionProblem> InteractionList)
        {
            return ShowTemplateContraindications(ICD9CMCodeID, PersonID, ref InteractionList, false);
        }

        public bool ShowTemplateContraindications(string ICD9CMCodeID, string PersonID, ref List<DrugInteractionProblem> InteractionList, bool IsSnomed)
        {
            return ShowTemplateContraindications(ICD9CMCodeID, PersonID, ref InteractionList, null, IsSnomed);
        }

        /// <summary>
        /// Returns true whenever no exception occurs, whether or not problems were found or shown;
        /// the filled InteractionList is how a caller learns the results. Exceptions are traced and
        /// give false.
        /// </summary>
        public bool ShowTemplateContraindications(string ICD9CMCodeID, string PersonID, ref List<DrugInteractionProblem> InteractionList, string EnterpriseID, bool IsSnomed)
        {
            try
            {
                // A null, empty or whitespace-only ID falls back to the environment, e.g. PersonID
                // "  " becomes Cache.CurrentEnv.person_id.
                string PrsnID = ((PersonID == null) || (PersonID.Trim() == string.Empty))
                                    ? Cache.CurrentEnv.person_id
                                    : PersonID;

                string EntpID = ((EnterpriseID == null) || (EnterpriseID.Trim() == string.Empty))
                                    ? Cache.CurrentEnv.enterprise_id
                                    : EnterpriseID;

                PatientMedicationLoader loader = new PatientMedicationLoader();
                List<PatientMedication> currentMedList = loader.GetActiveListByPatientID(PrsnID, EntpID, false);

                // With no active medications there is nothing to check the code against, so the
                // method returns before loading preferences.
                if (currentMedList == null || currentMedList.Count == 0)
                    return true;
                if (m_DIXPreferences == null)
                    m_DIXPreferences = m_IMDataBO.GetDIXPreference();

                DrugInteractionValidation DurInteractionValidation = new DrugInteractionValidation();

                // Tags this validation run as an ICD-9 caller regardless of this instance's
                // CallerID.
                DurInteractionValidation.CallerID = DrugInteractionProblem.eCallerID.ICD9CM;
                // Both checks append their findings to InteractionList through the ref argument,
                // after anything already in it.
                if (!IsSnomed)
                {
                    DurInteractionValidation.ContraindicationCheck(m_DIXPreferences, PrsnID, ICD9CMCodeID, ref InteractionList);
                }
                else
                {
                    DurInteractionValidation.ContraindicationSnomedProblemCheck(m_DIXPreferences, PrsnID, ICD9CMCodeID, ref InteractionList);
                }
                // The form is given these copies rather than the caller's items, so edits made in
                // the dialog do not reach InteractionList.
                List<DrugInteractionProblem> lProblems = new List<DrugInteractionProblem>();
                for (int i = 0; i < InteractionList.Count; i++)
                {
                    DrugInteractionProblem newItem = new DrugInteractionProblem();
                    newItem.Problem = InteractionList[i].Problem;
                    newItem.Acknowledged = InteractionList[i].Acknowledged;
                    newItem.OverideText = InteractionList[i].OverideText;
                    lProblems.Add(newItem);
                }
                if (lProblems.Count == 0)
                    return true;

                // The dialog opens only if the form keeps at least one problem; its result does
                // not change the return value.
                DrugInteractionForm fDurInteraction = new DrugInteractionForm(m_DIXPreferences, lProblems);
                if (fDurInteraction == null)
                    MessageBox.Show("Failed to create DrugInteractionForm.", "Drug Interaction", MessageBoxButtons.OK, MessageBoxIcon.Error);
                else if (fDurInteraction.ProblemCount > 0)
                    fDurInteraction.ShowDialog();

                return true;
            }
            catch (Exception eX)
            {
                Trace.WriteLine("ShowTemplateContraindications Ex:" + eX.ToString());
                return false;
            }
        }

        public bool SaveDURAuditLog(ref List<DrugInteractionProblem> InteractionList, ref string AuditLogID, ref int AuditMask)
        {
            try
            {
                DrugInteractionValidation DURValidation = new DrugInteractionValidation();
                // The log call's result is returned as is, with AuditLogID and AuditMask filled by
                // reference.
                return DURValidation.SaveLog(InteractionList, ref AuditLogID, ref AuditMask);
            }
            catch (Exception eX)
            {
                Trace.WriteLine("SaveDURAuditLog Ex:" + eX.ToString());
                return false;
            }
        }

        /// <summary>
        /// Has no exception handling, so failures in the data access layer reach the caller instead
        /// of becoming false.
        /// </summary>
        public bool SaveVaccineInteractions(List<DrugInteractionProblem> InteractionList, ref string AuditID, ref Int32 AuditMask)
        {
            DrugInteractionDataAccess durDataAccess = new DrugInteractionDataAccess();
            return durDataAccess.SaveInteractions(InteractionList, ref AuditID, ref AuditMask);
        }

        /// <summary>
        ///  This method called from Immunization Editor while a vaccine review interaction pop-up need to show
        /// </summary>
        /// <param name="hicl_seqno"></param>
        /// <param name="vaccine_name"></param>
        /// <param name="InteractionList"></param>
        /// <returns></returns>
        public bool ReviewVaccineInteraction(int ? hicl_seqno, string vaccine_name, string displayName, int cvxCode,bool containsLatex, 
                                             bool containsEgg, bool containsNeomycin, bool containsGelatin, 
                                             string PersonID, ref List<DrugInteractionProblem> InteractionList)
        {
            // Returns true when InteractionList ends non-empty, counting items the caller passed
            // in. Returns false when it is empty, when the person ID is blank, when the patient is
            // not found, when preferences turn validation off or on an exception.
            try
            {
                //if the patient id is not defined, exit from the interaction since we can't take any interactions
                if ((PersonID == null) || (PersonID.Trim() == string.Empty)) return false;

                // A patient is looked up, within m_sPracticeID, only when none is cached, so after
                // the first successful call PersonID no longer chooses the patient.
                if ((m_CurrentPatient == null) && (PersonID != null))
                {
                    if (m_PatientLoader == null)
                        m_PatientLoader = new PatientLoader();
                    if (m_PatientLoader != null)
                    {
                        m_CurrentPatient = m_PatientLoader.GetByPersonID(PersonID, m_sPracticeID);
                        if (m_CurrentPatient == null) { return false; }
                    }
                }

                if (m_DIXPreferences == null)
                    m_DIXPreferences = m_IMDataBO.GetDIXPreference();

                //if there is no interactions defined in the preferences, exit
                if (!m_DIXPreferences.PerformValidation) return false;

                DrugInteractionValidation DurInteractionValidation = new DrugInteractionValidation();

                //mark the interactions list as reviewing preview -> not for the actual interaction
                DurInteractionValidation.CallerID = DrugInteractionProblem.eCallerID.RX;
                //if the InteractionList is null, make it a new list with the default count
                if (InteractionList == null)
                    InteractionList = new List<DrugInteractionProblem>();
                // The allergy check always runs, even with a null hicl_seqno, and uses the vaccine
                // flags and CVX code; the contraindication, drug-drug, geriatric and pediatric
                // checks run only when hicl_seqno has a value.
                DurInteractionValidation.Drug2AllergyCheck(m_DIXPreferences, m_CurrentPatient, hicl_seqno,cvxCode,
                                                           vaccine_name, displayName,containsLatex,containsEgg, containsNeomycin,containsGelatin, ref InteractionList);
                if (hicl_seqno.HasValue)
                {
                    DurInteractionValidation.ContraindicationCheck(m_DIXPreferences, m_CurrentPatient, hicl_seqno.Value, vaccine_name, ref InteractionList);
                    DurInteractionValidation.Drug2DrugCheck(m_DIXPreferences, m_CurrentPatient.PatientID, hicl_seqno.Value, ref InteractionList);
                    DurInteractionValidation.GeriatricPrecautionsCheck(m_DIXPreferences, m_CurrentPatient, hicl_seqno.Value, vaccine_name, ref InteractionList);
                    DurInteractionValidation.PediatricPrecautionsCheck(m_DIXPreferences, m_CurrentPatient, hicl_seqno.Value, vaccine_name, ref InteractionList);
                }

                if (InteractionList.Count == 0)
                    return false;
                return true;

            }
            catch (Exception ex)
            {
                Trace.WriteLine("ReviewVaccineInteraction Ex:" + ex.ToString());
                return false;
            }
        }

        public bool ReviewInteraction(MedicationData MedData, DrugInteractionPreference DIXReviewPref4Review)
        {
            // Reviews without temporary medications.
            return ReviewInteraction(MedData, DIXReviewPref4Review, null);
        }

        public bool ReviewInteraction(MedicationData MedData, DrugInteractionPreference DIXReviewPref4Review, MedicationData[] TempMedications)
        {
            try
            {
                //refreshing the med data to avoid the "medication not found" issue 
                MedData = m_IMDataBO.LoadPatientDataByUniqID(MedData.Id.ToString());
                ArrayList tempMeds = null;

                // A null or empty array becomes null, not an empty ArrayList.
                if ((TempMedications != null) && (TempMedications.Length > 0))
                {
                    tempMeds = new ArrayList();
                    tempMeds.AddRange(TempMedications);
                }

                // Without review preferences, the cached preferences are used with all four checks
                // forced on. The current values are saved first and written back after validation
                // because m_DIXPreferences is shared with the other methods of this instance.
                if (DIXReviewPref4Review == null)
                {
                    if (m_DIXPreferences == null)
                        m_DIXPreferences = m_IMDataBO.GetDIXPreference();

                    //assume all the preferences
                    bool saveContraindication = m_DIXPreferences.CheckContraIndication;
                    bool saveDuplicateMedication = m_DIXPreferences.CheckDuplicateMedication;
                    bool saveOBTADOR = m_DIXPreferences.CheckOBTADOR;
                    bool saveUDA = m_DIXPreferences.CheckUDA;

                    m_DIXPreferences.CheckContraIndication = true;
                    m_DIXPreferences.CheckDuplicateMedication = true;
                    m_DIXPreferences.CheckOBTADOR = true;
                    m_DIXPreferences.CheckUDA = true;

                    // Runs as a review: not a renewal, no new patient medication and acknowledged
                    // problems not ignored, so the dialog shows even when everything is
                    // acknowledged.
                    bool bIsValidationComplete = ValidateInteraction(MedData, null, m_DIXPreferences, false, true, false, tempMeds);

                    //revert back the prefereneces
                    m_DIXPreferences.CheckContraIndication = saveContraindication;
                    m_DIXPreferences.CheckDuplicateMedication = saveDuplicateMedication;
                    m_DIXPreferences.CheckOBTADOR = saveOBTADOR;
                    m_DIXPreferences.CheckUDA = saveUDA;

                    return bIsValidationComplete;
                }
                else
                {
                    return ValidateInteraction(MedData, null, DIXReviewPref4Review, false, true, false, tempMeds);
                }
            }
            catch (Exception eX)
            {
                Trace.WriteLine("ReviewInteraction Ex:" + eX.ToString());
                return false;
            }
        }

        /// <summary>
        /// Follows the same contract as ReviewVaccineInteraction, but the drug is given by GCN
        /// sequence number: zero or less returns false at once, and all five checks always run.
        /// </summary>
        public bool ReviewVaccineInteractionbyGcnSeqno(int gcn_seqno, string vaccine_name, string displayName,int cvxCode,bool containsLatex, bool containsEgg,
                                                 bool containsNeomycin, bool containsGelatin, string PersonID, ref List<DrugInteractionProblem> InteractionList)
        {
            try
            {
                //if the patient id is not defined, exit from the interaction since we can't take any interactions
                if ((PersonID == null) || (PersonID.Trim() == string.Empty)) return false;

                if (gcn_seqno <= 0) return false;

                if ((m_CurrentPatient == null) && (PersonID != null))
                {
                    if (m_PatientLoader == null)
                        m_PatientLoader = new PatientLoader();
                    if (m_PatientLoader != null)
                    {
                        m_CurrentPatient = m_PatientLoader.GetByPersonID(PersonID, m_sPracticeID);
                        if (m_CurrentPatient == null) { return false; }
                    }
                }

                if (m_DIXPreferences == null)
                    m_DIXPreferences = m_IMDataBO.GetDIXPreference();

                //if there is no interactions defined in the preferences, exit
                if (!m_DIXPreferences.PerformValidation) return false;

                DrugInteractionValidation DurInteractionValidation = new DrugInteractionValidation();

                //mark the interactions list as reviewing preview -> not for the actual interaction
                DurInteractionValidation.CallerID = DrugInteractionProblem.eCallerID.RX;
                //if the InteractionList is null, make it a new list with the default count
                if (InteractionList == null)
                    InteractionList = new List<DrugInteractionProblem>();
                MedicationDbHelper dataHelper = new MedicationDbHelper();
                // The allergy check takes a HICL number, so it is derived here from the GCN; the
                // other four checks use the GCN directly.
                int hicl_seqno = dataHelper.GetHiclSeqnoFromGcnSeq(gcn_seqno);
                DurInteractionValidation.Drug2AllergyCheck(m_DIXPreferences, m_CurrentPatient, hicl_seqno,cvxCode,
                                                           vaccine_name,displayName,containsLatex,containsEgg, containsNeomycin, containsGelatin, ref InteractionList);
                DurInteractionValidation.ContraindicationCheckbyGcnSeqno(m_DIXPreferences, m_CurrentPatient, gcn_seqno, vaccine_name, ref InteractionList);
                DurInteractionValidation.Drug2DrugCheckbyGcnSeqno(m_DIXPreferences, m_CurrentPatient.PatientID, gcn_seqno, ref InteractionList);
                DurInteractionValidation.GeriatricPrecautionsCheckbyGcnSeqno(m_DIXPreferences, m_CurrentPatient, gcn_seqno, vaccine_name, ref InteractionList);
                DurInteractionValidation.PediatricPrecautionsCheckbyGcnSeqno(m_DIXPreferences, m_CurrentPatient, gcn_seqno, vaccine_name, ref InteractionList);

                if (InteractionList.Count == 0)
                    return false;
                return true;

            }
            catch (Exception ex)
            {
                Trace.WriteLine("ReviewVaccineInteraction Ex:" + ex.ToString());
                return false;
            }
        }
        
        /// <summary>
        /// Returns false without showing anything when the manager reports failure. Otherwise it
        /// shows the results, and a call outside review mode counts as adding a new medication.
        /// </summary>
        public bool ValidateInteraction(MedicationData CurrentMed,
                                        PatientMedication NewPatientMed2Check,
                                        DrugInteractionPreference DIXPrefs4Review,
                                        bool bIsRenew,
                                        bool bIsReviewMode)
        {
            DrugInteractionManager DURManager = new DrugInteractionManager();
            // Passes no temporary medications, does not ignore acknowledged problems, and adds
            // this instance's IDs, patient, caller and data object.
            if (!DURManager.ValidateInteraction(CurrentMed, NewPatientMed2Check, DIXPrefs4Review, bIsRenew, bIsReviewMode, false, null, m_sEnterpriseID, m_sPracticeID, m_sPersonID, m_sUserID, m_CurrentPatient,CallerID,m_IMDataBO)) return false;
            return ShowDrugInteractionResults(CurrentMed, !bIsReviewMode, bIsRenew, false);
        }

        /// <summary>
        /// Same as the shorter overload, but the acknowledged-problem flag and the temporary
        /// medications go to both the manager and the display step.
        /// </summary>
        public bool ValidateInteraction(MedicationData CurrentMed,
                                        PatientMedication NewPatientMed2Check,
                                        DrugInteractionPreference DIXPrefs4Review,
                                        bool bIsRenew,
                                        bool bIsReviewMode,
                                        bool bIgnoreAcknowledgedProblems,
                                        ArrayList pTempMeds)
        {
            DrugInteractionManager DURManager = new DrugInteractionManager();
            if (!DURManager.ValidateInteraction(CurrentMed, NewPatientMed2Check, DIXPrefs4Review, bIsRenew, bIsReviewMode, bIgnoreAcknowledgedProblems, pTempMeds, m_sEnterpriseID, m_sPracticeID, m_sPersonID, m_sUserID, m_CurrentPatient, CallerID,m_IMDataBO)) return false;
            return ShowDrugInteractionResults(CurrentMed, !bIsReviewMode, bIsRenew, bIgnoreAcknowledgedProblems);
        }


        /// <summary>
        /// Returns false only when the dialog closes with a result other than OK; every early exit
        /// and every accepted dialog return true. Exceptions are rethrown wrapped as "Failed to
        /// show interactions", so callers of ValidateInteraction must handle them.
        /// </summary>
        private bool ShowDrugInteractionResults(MedicationData MedData, bool bAddingNewMedication, bool bIsRenew, bool bIgnoreAcknowledgedProblems)
        {
            try
            {
                if (MedData.DrugInteractionList == null || MedData.DrugInteractionList.Count == 0)
                    return true;

                // On renew the form gets a null audit ID instead of the medication's DurAuditId.
                string AuditLogID = (bIsRenew) ? null : MedData.DurAuditId;
                // Snapshots the three editable fields before the dialog. The form is handed the
                // live DrugInteractionList, so these copies are the only values left to measure a
                // change against.
                List<DrugInteractionProblem> lProblems = new List<DrugInteractionProblem>();
                for (int i = 0; i < MedData.DrugInteractionList.Count; i++)
                {
                    DrugInteractionProblem newItem = new DrugInteractionProblem();
                    newItem.Problem = MedData.DrugInteractionList[i].Problem;
                    newItem.Acknowledged = MedData.DrugInteractionList[i].Acknowledged;
                    newItem.OverideText = MedData.DrugInteractionList[i].OverideText;
                    lProblems.Add(newItem);
                }

                if (lProblems.Count == 0)
                    return true;

                // Loaded here too because ValidateInteraction can be called before any other
                // method has loaded the preferences.
                if (m_DIXPreferences == null)
                    m_DIXPreferences = m_IMDataBO.GetDIXPreference();

                DrugInteractionForm fDurInteraction = new DrugInteractionForm(m_DIXPreferences,
                                                                              MedData.DrugInteractionList,
                                                                              AuditLogID,
                                                                              bAddingNewMedication,
                                                                              MedData.SearchedMedDescription,
                                                                              m_bIsEnterpriseChart, 
                                                                              m_sEnterpriseID,
                                                                              m_sPracticeID);
                if (fDurInteraction == null)
                    throw new Exception("Failed to create DrugInteractionForm.");

                if (fDurInteraction.ProblemCount <= 0)
                    return true;

                // When acknowledged problems are to be ignored and none is unacknowledged, the
                // dialog is skipped and the call counts as accepted.
                if (bIgnoreAcknowledgedProblems && fDurInteraction.UnacknowledgedProblems == 0)
                    return true;

                fDurInteraction.CurrentMedication = MedData;
                if (fDurInteraction.ShowDialog() != DialogResult.OK)
                    return false;

                //we need to check if the list has modified -> update it to the caller
                for (int i = 0; i < lProblems.Count; i++)
                {
                    for (int j = 0; j < MedData.DrugInteractionList.Count; j++)
                    {
                        if (lProblems[i].Problem == MedData.DrugInteractionList[j].Problem)
                        {
                            if (lProblems[i].Acknowledged != MedData.DrugInteractionList[j].Acknowledged ||
                                lProblems[i].OverideText != MedData.DrugInteractionList[j].OverideText)
                            {
                                MedData.DrugInteractionList = fDurInteraction.DrugInteractionProblemList;
                                return true;
                            }
                        }
                    }
                }
                return true;
            }
            catch (Exception eX)
            {
                throw new Exception("Failed to show interactions", eX);
            }
        }

        /// <summary>
        /// Follows the same flow as the medication overload, but works from a plain list, uses
        /// m_DIXPreferences as it stands without loading it, and has no audit ID or medication
        /// context.
        /// </summary>
        private bool ShowDrugInteractionResults(List<DrugInteractionProblem> InteractionList, bool bIgnoreAcknowledgedProblems)
        {
            try
            {
                if (InteractionList == null || InteractionList.Count == 0)
                    return true;

                List<DrugInteractionProblem> lProblems = new List<DrugInteractionProblem>();
                // Only Problem and Acknowledged are copied into the snapshot here.
                for (int i = 0; i < InteractionList.Count; i++)
                {
                    DrugInteractionProblem newItem = new DrugInteractionProblem();
                    newItem.Problem = InteractionList[i].Problem;
                    newItem.Acknowledged = InteractionList[i].Acknowledged;
                    lProblems.Add(newItem);
                }

                if (lProblems.Count == 0)
                    return true;

                DrugInteractionForm fDurInteraction = new DrugInteractionForm(m_DIXPreferences,
                                                                              InteractionList);
                if (fDurInteraction == null)
                    throw new Exception("Failed to create DrugInteractionForm.");

                if (fDurInteraction.ProblemCount <= 0)
                    return true;

                if (bIgnoreAcknowledgedProblems && fDurInteraction.UnacknowledgedProblems == 0)
                    return true;

                // Closing the dialog without OK is the only path that returns false; exceptions
                // are wrapped and rethrown as in the other overload.
                if (fDurInteraction.ShowDialog() != DialogResult.OK)
                    return false;

                //we need to check if the list has modified -> update it to the caller
                for (int i = 0; i < lProblems.Count; i++)
                {
                    for (int j = 0; j < InteractionList.Count; j++)
                    {
                        if (lProblems[i].Problem == InteractionList[j].Problem)
                        {
                            if (lProblems[i].Acknowledged != InteractionList[j].Acknowledged ||
                                lProblems[i].OverideText != InteractionList[j].OverideText)
                            {
                                InteractionList = fDurInteraction.DrugInteractionProblemList;
                                return true;
                            }
                        }
                    }
                }
                return true;
            }
            catch (Exception eX)
            {
                throw new Exception("Failed to show interactions", eX);
            }
        }
    }
}
