/*
 * Checks and displays drug interaction problems. It covers validating a new patient medication
 * against a current one, reviewing a medication against temporary medications, and reviewing
 * vaccines with allergen flags. It also saves vaccine interaction results with audit values and
 * shows medication-history or template contraindications.
 */
using System.Collections;
using System.Collections.Generic;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.Sig;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.Popups
{
    public interface IDrugInteraction
    {
        bool ValidateInteraction(MedicationData CurrentMed, PatientMedication NewPatientMed2Check, DrugInteractionPreference DIXPrefs4Review, bool bIsRenew, bool bIsReviewMode);
        /// <summary>
        /// This overload adds a flag to ignore acknowledged problems and takes the temporary
        /// medications as an untyped ArrayList.
        /// </summary>
        bool ValidateInteraction(MedicationData CurrentMed, PatientMedication NewPatientMed2Check, DrugInteractionPreference DIXPrefs4Review, bool bIsRenew, bool bIsReviewMode, bool bIgnoreAcknowledgedProblems, ArrayList pTempMeds);
        bool ReviewInteraction(MedicationData MedData, DrugInteractionPreference DIXReviewPref4Review, MedicationData[] TempMedications);
        /// <summary>
        /// hicl_seqno is nullable here. The GCN variant below takes a required int instead. Both
        /// return found problems through the ref list.
        /// </summary>
        bool ReviewVaccineInteraction(int? hicl_seqno, string vaccine_name, string displayName, int cvxCode, bool containsLatex, bool containsEgg, bool containsNeomycin, bool containsGelatin, string PersonID, ref List<DrugInteractionProblem> InteractionList);
        bool ReviewVaccineInteractionbyGcnSeqno(int gcn_seqno, string vaccine_name, string displayName, int cvxCode, bool containxLatex, bool containsEgg, bool containsNeomycin, bool containsGelatin, string PersonID, ref List<DrugInteractionProblem> InteractionList);
        /// <summary>
        /// AuditID and AuditMask are ref, so the method can update the caller's values.
        /// </summary>
        bool SaveVaccineInteractions(List<DrugInteractionProblem> InteractionList, ref string AuditID, ref int AuditMask);
        bool ShowMedHistoryInteractions(string NDC_ID);
        bool ShowTemplateContraindications(string IDC9CMCodeID);
        /// <summary>
        /// The IsSnomed forms take a generic CodeID where the others take an ICD-9 code id.
        /// </summary>
        bool ShowTemplateContraindications(string CodeID, bool IsSnomed);
        /// <summary>
        /// The PersonID forms also return the problems found through a ref list.
        /// </summary>
        bool ShowTemplateContraindications(string ICD9CMCodeID, string PersonID, ref List<DrugInteractionProblem> InteractionList);
        bool ShowTemplateContraindications(string CodeID, string PersonID, ref List<DrugInteractionProblem> InteractionList, bool IsSnomed);
    }
}
