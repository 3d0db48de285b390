using System;
using System.Collections;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Data.Medication.Sig;

namespace GalraNo.EMR.Data.Medication.DrugInteraction
{
    /// <summary>
    /// Screens one medication against the patient's active medications (and the ones being prescribed with it):
    /// drug-drug interactions (drug_interaction) and duplicate therapy (same ingredient list).
    /// </summary>
    public partial class DrugInteractionValidation
    {
        private readonly string m_enterpriseId;
        private readonly string m_practiceId;
        private readonly string m_personId;
        private readonly string m_userId;

        public DrugInteractionValidation(string enterpriseId, string practiceId, string personId, string userId)
        {
            m_enterpriseId = enterpriseId;
            m_practiceId = practiceId;
            m_personId = personId;
            m_userId = userId;
        }

        public DrugInteractionProblem.eCallerID CallerID { get; set; }

        /// <summary>Review with the checks named one by one.</summary>
        public List<DrugInteractionProblem> Validate(DrugInteractionPreference prefs, Patient patient, PatientMedication newMed,
            bool checkContraIndication, bool checkDrug2Allergy, bool checkDrug2Drug, bool checkDuplicateMedication, bool checkOBTADOR,
            bool isRenew, bool checkLabInteraction, bool checkUDA, bool checkPediatric, bool checkGeriatric, bool isReview, ArrayList tempMeds)
        {
            List<DrugInteractionProblem> problems = new List<DrugInteractionProblem>();
            List<PatientMedication> others = OtherMedications(newMed, isRenew, tempMeds, prefs != null && prefs.IncludeStoppedToday);
            int userId;
            int.TryParse(m_userId, out userId);
            if (checkDrug2Drug)
                CheckDrug2Drug(prefs, newMed, others, userId, problems);
            if (checkDuplicateMedication)
                CheckDuplicates(prefs, newMed, others, userId, problems);
            return problems;
        }

        /// <summary>Review with the checks the preferences switch on.</summary>
        public List<DrugInteractionProblem> Validate(DrugInteractionPreference prefs, Patient patient, PatientMedication newMed, string userId, bool isRenew, ArrayList tempMeds)
        {
            return Validate(prefs, patient, newMed, prefs.CheckContraIndication, prefs.CheckDrug2Allergy, prefs.CheckDrug2Drug, prefs.CheckDuplicateMedication,
                prefs.CheckOBTADOR, isRenew, prefs.CheckLabInteraction, prefs.CheckUDA, prefs.CheckPediatricPrecautions, prefs.CheckGeriatricPrecautions, false, tempMeds);
        }

        private List<PatientMedication> OtherMedications(PatientMedication newMed, bool isRenew, ArrayList tempMeds, bool includeStoppedToday)
        {
            List<PatientMedication> list = new List<PatientMedication>();
            if (!string.IsNullOrEmpty(m_personId))
            {
                foreach (PatientMedication med in new PatientMedicationLoader().GetActiveListByPatientID(m_personId, m_enterpriseId, includeStoppedToday))
                {
                    // the medication itself, or the one a renewal replaces, is not screened against itself
                    if (string.Equals(med.UniqueID, newMed.UniqueID, StringComparison.OrdinalIgnoreCase)) continue;
                    if (isRenew && string.Equals(med.UniqueID, newMed.RenewParentID, StringComparison.OrdinalIgnoreCase)) continue;
                    list.Add(med);
                }
            }
            if (tempMeds != null)
            {
                foreach (object o in tempMeds)
                {
                    PatientMedication med = o as PatientMedication;
                    if (med != null && med != newMed)
                        list.Add(med);
                }
            }
            return list;
        }

        private static string Name(PatientMedication med)
        {
            return med.GenericOrBrand == "Y" ? med.GenericName : med.BrandName;
        }

        private void CheckDrug2Drug(DrugInteractionPreference prefs, PatientMedication newMed, List<PatientMedication> others, int userId, List<DrugInteractionProblem> problems)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                foreach (PatientMedication other in others)
                {
                    using (SmartDataTable table = new SmartDataTable(
                        "SELECT severity_level, warning, warning_detail FROM drug_interaction "
                        + "WHERE (hicl_seqno_1 = @a AND hicl_seqno_2 = @b) OR (hicl_seqno_1 = @b AND hicl_seqno_2 = @a)",
                        client, new SmartParam("@a", newMed.HICL_SeqNo), new SmartParam("@b", other.HICL_SeqNo)))
                    {
                        foreach (SmartRow row in table)
                        {
                            int level = row["severity_level"].GetInt32();
                            problems.Add(new DrugInteractionProblem
                            {
                                Problem = new DrugInteraction { HICL_SeqNo1 = newMed.HICL_SeqNo, HICL_SeqNo2 = other.HICL_SeqNo, SeverityLevel = level,
                                    Cause = other.UniqueID, Warning = row["warning"].GetString() },
                                Cause = other.UniqueID,
                                CauseText = Name(other),
                                Description = "Drug-Drug Interaction",
                                Warning = row["warning"].GetString(),
                                WarningDetail = row["warning_detail"].GetString(),
                                WarningType = DrugInteractionProblem.eWarningType.DDI,
                                EventType = DrugInteractionProblem.eProblemEventType.Medication,
                                SeverityLevel = level,
                                Display = prefs == null || level <= prefs.Drug2DrugLevel,
                                IsRequired = prefs != null && prefs.TextRequired4Drug2Drug,
                                PracticeID = other.PracticeID,
                                SourceID = (int)CallerID,
                                CreatedBy = userId,
                                DUR_Audit_Key = Name(other)
                            });
                        }
                    }
                }
            }
        }

        private void CheckDuplicates(DrugInteractionPreference prefs, PatientMedication newMed, List<PatientMedication> others, int userId, List<DrugInteractionProblem> problems)
        {
            foreach (PatientMedication other in others)
            {
                if (other.HICL_SeqNo == 0 || other.HICL_SeqNo != newMed.HICL_SeqNo) continue;
                problems.Add(new DrugInteractionProblem
                {
                    Problem = other,
                    Cause = other.UniqueID,
                    CauseText = Name(other),
                    Description = "Duplicate Therapy",
                    Warning = "Duplicate medication - " + Name(other),
                    WarningDetail = "The patient has an active prescription for " + Name(other) + ".",
                    WarningType = DrugInteractionProblem.eWarningType.DUP,
                    EventType = DrugInteractionProblem.eProblemEventType.Medication,
                    SeverityLevel = 1,
                    Display = true,
                    PracticeID = other.PracticeID,
                    SourceID = (int)CallerID,
                    CreatedBy = userId,
                    DUR_Audit_Key = Name(other)
                });
            }
        }
    }

    /// <summary>Writes the findings of a review to the DUR audit (dur_audit).</summary>
    public class DrugInteractionProblemSaver
    {
        /// <summary>
        /// One dur_audit row a finding under one new audit id (returned in auditId); auditMask gets one bit a warning
        /// type found (1 DAT, 2 DAC, 4 DDI, 8 DUP). True when all rows were written.
        /// </summary>
        public bool Save(List<DrugInteractionProblem> problems, ref string auditId, ref int auditMask)
        {
            Guid id = Guid.NewGuid();
            int mask = 0;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                foreach (DrugInteractionProblem p in problems)
                {
                    mask |= 1 << (int)p.WarningType;
                    client.ExecuteNonQuery("INSERT INTO dur_audit (audit_id, warning_type, event_type, cause, cause_text, warning, override_text, "
                        + "severity_level, practice_id, source_id, created_by, create_timestamp) VALUES (@audit_id, @warning_type, @event_type, @cause, "
                        + "@cause_text, @warning, @override_text, @severity_level, @practice_id, @source_id, @created_by, CURRENT_TIMESTAMP)",
                        new SmartParam("@audit_id", id), new SmartParam("@warning_type", p.WarningType.ToString()),
                        new SmartParam("@event_type", p.EventType.ToString()), new SmartParam("@cause", p.Cause),
                        new SmartParam("@cause_text", p.CauseText), new SmartParam("@warning", p.Warning),
                        new SmartParam("@override_text", p.OverideText), new SmartParam("@severity_level", p.SeverityLevel),
                        new SmartParam("@practice_id", p.PracticeID), new SmartParam("@source_id", p.SourceID),
                        new SmartParam("@created_by", p.CreatedBy));
                }
            }
            auditId = id.ToString().ToUpper();
            auditMask = mask;
            return true;
        }
    }

    /// <summary>Allergen entries (drug_allergy_mstr) of a medication's ingredients.</summary>
    public class DAMLoader
    {
        /// <summary>The allergen entries of the medication names' drugs (each entry once).</summary>
        public List<DAM> GetAllergyInteractionsbyMedNameID(List<int> medNameIdList)
        {
            List<DAM> list = new List<DAM>();
            foreach (int hiclSeqNo in new MedicationDbHelper().GetHiclSeqfromMedNameIds(medNameIdList))
            {
                foreach (DAM dam in GetMedicationDAMList(hiclSeqNo))
                {
                    if (!list.Exists(d => d.DAM_ID == dam.DAM_ID))
                        list.Add(dam);
                }
            }
            return list;
        }

        public List<DAM> GetMedicationDAMList(int hiclSeqNo)
        {
            List<DAM> list = new List<DAM>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(
                "SELECT h.hic_seqn, h.root_hic_seqn, d.dam_id, d.allergy_group, d.cross_sensitivity, d.description FROM drug_hic h "
                + "JOIN drug_allergy_mstr d ON d.dam_id = h.hic_seqn OR d.dam_id = h.root_hic_seqn WHERE h.hicl_seqno = @hicl_seqno",
                client, new SmartParam("@hicl_seqno", hiclSeqNo)))
            {
                foreach (SmartRow row in table)
                {
                    list.Add(new DAM
                    {
                        DAM_ID = row["dam_id"].GetInt32(),
                        HIC_Seqn = row["hic_seqn"].GetInt32(),
                        RootHIC_Seqn = row["root_hic_seqn"].GetInt32(),
                        AllergyGroup = row["allergy_group"].GetInt32(),
                        CrossSensitivity = row["cross_sensitivity"].GetInt32(),
                        Description = row["description"].GetString()
                    });
                }
            }
            return list;
        }
    }
}
