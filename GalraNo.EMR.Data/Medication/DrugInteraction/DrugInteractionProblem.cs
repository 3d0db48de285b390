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
            VaccineDosageEntry = 5,
            // The callers of part 201 name these too; no source gives their numbers: new values, uniqueness only.
            RX = 6,
            DialogDurCheck = 7,
            VaccineDurCheck = 8,
            MedicationEscrip = 9,
            ICD9CM = 10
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
            // No source numbers these three; they stay apart from the DUR type numbers below.
            DAI_ALLERGY = 101,
            DAI_CONTRAINDICATION = 102,
            // The DUR suppression types as part 201 stores and reads them (1 drug-drug, 2 drug-allergy,
            // 4 drug-problem, 11 pediatric, 12 geriatric).
            DrugToDrug = 1,
            DrugToAllergy = 2,
            DrugToProblem = 4,
            Pediatric = 11,
            Geriatric = 12,
            // Named by part 201 too; no source gives their numbers: new values, uniqueness only.
            DrugCancellation = 103,
            NotSet = 104,
            Unknown = 105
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
        public int GcnSeqno { get; set; }
        /// <summary>The condition's diagnosis id in the drug database.</summary>
        public int DXID { get; set; }
        /// <summary>The condition is a SNOMED concept (not an ICD code).</summary>
        public bool IsSnomed { get; set; }

        /// <summary>The warning text for the drug and the named condition.</summary>
        public string Warning(string conditionDescription)
        {
            return string.Format("{0}: {1} ({2})", string.IsNullOrEmpty(BrandName) ? MedicationName : BrandName, Description, conditionDescription);
        }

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
        /// <summary>The interaction's code in the drug database (the DUR suppression key).</summary>
        public int DrugInteractionCode { get; set; }
        public string Description { get; set; }
        /// <summary>The severity level (same as SeverityLevel).</summary>
        public int Level { get { return SeverityLevel; } set { SeverityLevel = value; } }
        public int MonoID { get; set; }
        public string MonographTitle { get; set; }
        public string Monograph { get; set; }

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
        public int MonographID { get; set; }
        public string MonographTitle { get; set; }
        public string Monograph { get; set; }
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
        public int Code { get; set; }
        public string Description { get; set; }
        /// <summary>Short description (the same text as Description).</summary>
        public string Desc { get { return Description; } }
        public string Precaution { get; set; }
        public string Comment { get; set; }
        /// <summary>Youngest and oldest age the precaution applies to, in days.</summary>
        public int MinAge { get; set; }
        public int MaxAge { get; set; }
        public int MinAgeInMonths { get { return MinAge / 30; } }
        public int MaxAgeInMonths { get { return MaxAge / 30; } }
        public int MinAgeInYears { get { return MinAge / 365; } }
        public int MaxAgeInYears { get { return MaxAge / 365; } }

        public bool Display(GalraNo.EMR.Data.Medication.Preference.DrugInteractionPreference prefs)
        {
            return prefs == null || prefs.CheckPediatricPrecautions;
        }
    }

    /// <summary>A precaution for the elderly of the drug.</summary>
    public class GeriatricPrecaution : MappableObject
    {
        public int SeverityLevel { get; set; }
        public int Code { get; set; }
        public string Description { get; set; }
        public string Comment { get; set; }
        /// <summary>The organ systems the drug may affect in the elderly.</summary>
        public bool RnlFlag { get; set; }
        public bool HepFlag { get; set; }
        public bool CardFlag { get; set; }
        public bool PulmFlag { get; set; }
        public bool NeurFlag { get; set; }
        public bool EndFlag { get; set; }
        /// <summary>The flags as the grid shows them: "X" when set.</summary>
        public string RnlMark { get { return Mark(RnlFlag); } }
        public string HepMark { get { return Mark(HepFlag); } }
        public string CardMark { get { return Mark(CardFlag); } }
        public string PulmMark { get { return Mark(PulmFlag); } }
        public string NeurMark { get { return Mark(NeurFlag); } }
        public string EndMark { get { return Mark(EndFlag); } }

        private static string Mark(bool flag)
        {
            return flag ? "X" : string.Empty;
        }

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
