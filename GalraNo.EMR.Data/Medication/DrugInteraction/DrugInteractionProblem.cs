using System;
using System.Collections.Generic;

namespace GalraNo.EMR.Data.Medication.DrugInteraction
{
    /// <summary>
    /// One finding of a drug-utilisation review (drug to allergy, drug to diagnosis, drug to drug ...):
    /// what caused it, how severe it is and whether the user has to be shown / give a reason.
    /// </summary>
    public class DrugInteractionProblem
    {
        public enum eCallerID
        {
            EQ_CHART = 1,
            EQ_ENTERPRISE = 2,
            ConditionContraindication = 3,
            UseOtherAllergyVerificationPreferences = 4,
            VaccineDosageEntry = 5
        }

        /// <summary>DAT drug-allergy, DAC drug-condition (contraindication), DDI drug-drug, DUP duplicate therapy.</summary>
        public enum eWarningType
        {
            DAT,
            DAC,
            DDI,
            DUP
        }

        public enum eProblemEventType
        {
            Medication,
            DAI_ALLERGY,
            DAI_CONTRAINDICATION
        }

        /// <summary>What the finding is about: the Contraindication, DAM or PatientMedication.</summary>
        public MappableObject Problem { get; set; }
        public string Cause { get; set; }
        public string CauseText { get; set; }
        public string Description { get; set; }
        public string EntityName { get; set; }
        public string Warning { get; set; }
        public string WarningDetail { get; set; }
        public eWarningType WarningType { get; set; }
        public eProblemEventType EventType { get; set; }
        public int SeverityLevel { get; set; }
        public bool Display { get; set; }
        public bool IsRequired { get; set; }
        public bool IsSuppressed { get; set; }
        public bool IsRecordedElsewhere { get; set; }
        public bool Acknowledged { get; set; }
        public string OverideText { get; set; }
        public string PracticeID { get; set; }
        public int SourceID { get; set; }
        public int CreatedBy { get; set; }
        public string DUR_Audit_Key { get; set; }
    }

    /// <summary>A drug on the patient's list that is contraindicated by a condition (diagnosis or SNOMED concept).</summary>
    public class Contraindication : MappableObject
    {
        public string MedicationName { get; set; }
        public string BrandName { get; set; }
        public string GenericName { get; set; }
        public bool SelectedGeneric { get; set; }
        public string Description { get; set; }
        public string SearchICD9M { get; set; }
        public string SearchICD9MDescription { get; set; }
        public int SeverityLevel { get; set; }
        /// <summary>1 = the condition itself is contraindicated (direct); other values: a related condition.</summary>
        public int NavCode { get; set; }
        public string PracticeID { get; set; }
        public DateTime EndDate { get; set; }
        public string MedicationId { get; set; }

        /// <summary>Whether the user's preferences show it: with levels in use, only up to the direct (NavCode 1) or related level.</summary>
        public bool Display(GalraNo.EMR.Data.Medication.Preference.DrugInteractionPreference prefs)
        {
            if (prefs == null || !prefs.UseContraIndicationLevel)
                return true;
            return SeverityLevel <= (NavCode == 1 ? prefs.ContraIndicationDirectLevel : prefs.ContraIndicationRelatedLevel);
        }
    }

    /// <summary>A drug-drug interaction between the new drug and another one (by ingredient list).</summary>
    public class DrugInteraction : MappableObject
    {
        public int HICL_SeqNo1 { get; set; }
        public int HICL_SeqNo2 { get; set; }
        public int SeverityLevel { get; set; }
        public string Cause { get; set; }
        public string Warning { get; set; }

        /// <summary>Shown up to the user's drug-drug severity level (1 most severe).</summary>
        public bool Display(GalraNo.EMR.Data.Medication.Preference.DrugInteractionPreference prefs)
        {
            return prefs == null || SeverityLevel <= prefs.Drug2DrugLevel;
        }
    }

    /// <summary>A drug-lab interaction: the lab test that the drug affects.</summary>
    public class LabInteraction : MappableObject
    {
        public string Cause { get; set; }
        public int SeverityLevel { get; set; }
    }

    /// <summary>An allergy of the patient a finding rests on.</summary>
    public class PatientAllergy : MappableObject
    {
        public string AllergyId { get; set; }
        public string Description { get; set; }
    }

    /// <summary>A precaution for children of the drug.</summary>
    public class PediatricPrecaution : MappableObject
    {
        public int SeverityLevel { get; set; }

        public bool Display(GalraNo.EMR.Data.Medication.Preference.DrugInteractionPreference prefs)
        {
            return prefs == null || prefs.CheckPediatricPrecautions;
        }
    }

    /// <summary>A precaution for the elderly of the drug.</summary>
    public class GeriatricPrecaution : MappableObject
    {
        public int SeverityLevel { get; set; }

        public bool Display(GalraNo.EMR.Data.Medication.Preference.DrugInteractionPreference prefs)
        {
            return prefs == null || prefs.CheckGeriatricPrecautions;
        }
    }

    /// <summary>Drug allergy master entry: an allergen with its allergen group and cross-sensitivity group.</summary>
    public class DAM : MappableObject
    {
        public int DAM_ID { get; set; }
        public int HIC_Seqn { get; set; }
        public int RootHIC_Seqn { get; set; }
        public int AllergyGroup { get; set; }
        public int CrossSensitivity { get; set; }
        public string Description { get; set; }
        public string RxnDescription { get; set; }
        public bool IntoleranceInd { get; set; }
        public string PracticeID { get; set; }

        /// <summary>
        /// Whether a drug-allergy finding of this level is shown under the user's preferences: level 1 (ingredient)
        /// always, level 2 (allergen group) and 3 (cross-sensitivity) only when drug-allergy checking is on;
        /// -1 (not screened) always.
        /// </summary>
        public static bool Display(GalraNo.EMR.Data.Medication.Preference.DrugInteractionPreference prefs, int severityLevel)
        {
            if (prefs == null) return true;
            if (severityLevel == 1 || severityLevel == -1) return true;
            return prefs.CheckDrug2Allergy;
        }
    }

    /// <summary>A key with one value, as read back from a two-column query.</summary>
    public class PairedSimpleDBValue
    {
        public PairedSimpleDBValue() { }
        public PairedSimpleDBValue(string key, string simpleValue) { Key = key; SimpleValue = simpleValue; }
        public string Key { get; set; }
        public string SimpleValue { get; set; }
    }
}
