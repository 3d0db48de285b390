using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Data.Medication.Sig;

namespace GalraNo.EMR.Data.Medication.DrugInteraction
{
    /// <summary>
    /// The single checks the EHR screens (part 201) run one by one for a drug given by its ingredient list
    /// (hicl_seqno) or its clinical formulation (gcn_seqno): the patient's diagnoses, medications, allergies and
    /// age. Each adds its findings to the list it is given.
    /// </summary>
    public partial class DrugInteractionValidation
    {
        /// <summary>Elderly patients (the geriatric precautions apply) are this age or older.</summary>
        private const int C_GERIATRIC_AGE = 65;

        public DrugInteractionValidation()
            : this(string.Empty, string.Empty, string.Empty, string.Empty)
        {
        }

        /// <summary>The patient's medications that the ICD diagnosis contraindicates.</summary>
        public void ContraindicationCheck(DrugInteractionPreference prefs, string personId, string icdCode, ref List<DrugInteractionProblem> problems)
        {
            AddContraindications(prefs, new DrugInteractionDataAccess().GetByDiagnosisCode(new Guid(personId), icdCode, m_enterpriseId), problems);
        }

        /// <summary>The patient's medications that the SNOMED concept contraindicates.</summary>
        public void ContraindicationSnomedProblemCheck(DrugInteractionPreference prefs, string personId, string conceptId, ref List<DrugInteractionProblem> problems)
        {
            foreach (Contraindication c in new DrugInteractionDataAccess().GetBySnomedCode(new Guid(personId), conceptId, m_enterpriseId))
            {
                c.IsSnomed = true;
                AddContraindications(prefs, new[] { c }, problems);
            }
        }

        /// <summary>The patient's diagnoses that contraindicate the drug.</summary>
        public void ContraindicationCheck(DrugInteractionPreference prefs, Patient patient, int hiclSeqNo, string drugName, ref List<DrugInteractionProblem> problems)
        {
            List<Contraindication> found = new List<Contraindication>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT DISTINCT dc.condition_code, dc.description, dc.severity_level, dc.nav_code "
                + "FROM patient_diagnosis pd JOIN drug_contraindication dc ON dc.condition_code = pd.icd9cm_code_id "
                + "WHERE pd.person_id = @person_id AND dc.hicl_seqno = @hicl_seqno", client,
                new SmartParam("@person_id", new Guid(patient.PatientID)), new SmartParam("@hicl_seqno", hiclSeqNo)))
            {
                foreach (SmartRow row in table)
                {
                    found.Add(new Contraindication
                    {
                        MedicationName = drugName,
                        BrandName = drugName,
                        SearchICD9M = row["condition_code"].GetString(),
                        Description = row["description"].GetString(),
                        SeverityLevel = row["severity_level"].GetInt32(),
                        NavCode = row["nav_code"].GetInt32()
                    });
                }
            }
            AddContraindications(prefs, found, problems);
        }

        public void ContraindicationCheckbyGcnSeqno(DrugInteractionPreference prefs, Patient patient, int gcnSeqNo, string drugName, ref List<DrugInteractionProblem> problems)
        {
            ContraindicationCheck(prefs, patient, HiclFromGcn(gcnSeqNo), drugName, ref problems);
        }

        /// <summary>The patient's active medications that interact with the drug.</summary>
        public void Drug2DrugCheck(DrugInteractionPreference prefs, string personId, int hiclSeqNo, ref List<DrugInteractionProblem> problems)
        {
            List<PatientMedication> others = new List<PatientMedication>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT uniq_id, practice_id, brand_name, generic_name, generic_ind, hicl_seqno FROM patient_medication "
                + "WHERE person_id = @person_id AND (stop_date IS NULL OR stop_date > CURRENT_DATE)", client, new SmartParam("@person_id", new Guid(personId))))
            {
                foreach (SmartRow row in table)
                {
                    others.Add(new PatientMedication
                    {
                        UniqueID = row["uniq_id"].GetString(),
                        PracticeID = row["practice_id"].GetString(),
                        BrandName = row["brand_name"].GetString(),
                        GenericName = row["generic_name"].GetString(),
                        GenericOrBrand = row["generic_ind"].GetString(),
                        HICL_SeqNo = row["hicl_seqno"].GetInt32Safe()
                    });
                }
            }
            int userId;
            int.TryParse(m_userId, out userId);
            CheckDrug2Drug(prefs, new PatientMedication { HICL_SeqNo = hiclSeqNo }, others, userId, problems);
        }

        public void Drug2DrugCheckbyGcnSeqno(DrugInteractionPreference prefs, string personId, int gcnSeqNo, ref List<DrugInteractionProblem> problems)
        {
            Drug2DrugCheck(prefs, personId, HiclFromGcn(gcnSeqNo), ref problems);
        }

        /// <summary>
        /// The patient's allergies to the drug's ingredients (allergen entries of its ingredient list), and for a vaccine
        /// the allergies to latex, egg, neomycin and gelatin that it contains.
        /// </summary>
        public void Drug2AllergyCheck(DrugInteractionPreference prefs, Patient patient, int? hiclSeqNo, int cvxCode, string drugName, string displayName,
            bool containsLatex, bool containsEgg, bool containsNeomycin, bool containsGelatin, ref List<DrugInteractionProblem> problems)
        {
            List<string> ingredients = new List<string>();
            if (hiclSeqNo.HasValue)
            {
                foreach (DAM dam in new DAMLoader().GetMedicationDAMList(hiclSeqNo.Value))
                    ingredients.Add(dam.DAM_ID.ToString());
            }
            List<string> contents = new List<string>();
            if (containsLatex) contents.Add("LATEX");
            if (containsEgg) contents.Add("EGG");
            if (containsNeomycin) contents.Add("NEOMYCIN");
            if (containsGelatin) contents.Add("GELATIN");

            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT allergy_id, description FROM patient_allergy WHERE person_id = @person_id", client,
                new SmartParam("@person_id", new Guid(patient.PatientID))))
            {
                foreach (SmartRow row in table)
                {
                    string allergyId = row["allergy_id"].GetString();
                    string description = row["description"].GetString();
                    bool match = ingredients.Contains(allergyId);
                    foreach (string content in contents)
                        match |= description.ToUpperInvariant().Contains(content);
                    if (!match)
                        continue;
                    problems.Add(new DrugInteractionProblem
                    {
                        Problem = new PatientAllergy { AllergyId = allergyId, Description = description },
                        Cause = allergyId,
                        CauseText = description,
                        Description = "Drug-Allergy Interaction",
                        EntityName = string.IsNullOrEmpty(displayName) ? drugName : displayName,
                        Warning = (string.IsNullOrEmpty(displayName) ? drugName : displayName) + " - " + description,
                        WarningType = DrugInteractionProblem.eWarningType.DAT,
                        EventType = DrugInteractionProblem.eProblemEventType.DrugToAllergy,
                        SeverityLevel = 1,
                        Display = true,
                        IsRequired = prefs != null && prefs.TextRequired4Allergy,
                        SourceID = (int)CallerID,
                        DUR_Audit_Key = allergyId
                    });
                }
            }
        }

        /// <summary>The drug's precautions for the elderly, when the patient is 65 or older.</summary>
        public void GeriatricPrecautionsCheck(DrugInteractionPreference prefs, Patient patient, int hiclSeqNo, string drugName, ref List<DrugInteractionProblem> problems)
        {
            int ageDays = AgeInDays(patient);
            if (ageDays < 0 || DateTime.Today.AddDays(-ageDays).AddYears(C_GERIATRIC_AGE) > DateTime.Today)
                return;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT code FROM drug_geriatric_precaution WHERE hicl_seqno = @hicl_seqno", client,
                new SmartParam("@hicl_seqno", hiclSeqNo)))
            {
                foreach (SmartRow row in table)
                {
                    GeriatricPrecaution precaution = new GeriatricPrecautionLoader().GetGeriatricPrecautionbyCode(row["code"].GetInt32());
                    problems.Add(Precaution(precaution, precaution.SeverityLevel, "Geriatric Precaution", drugName, precaution.Description, precaution.Comment,
                        DrugInteractionProblem.eProblemEventType.Geriatric, precaution.Code));
                }
            }
        }

        public void GeriatricPrecautionsCheckbyGcnSeqno(DrugInteractionPreference prefs, Patient patient, int gcnSeqNo, string drugName, ref List<DrugInteractionProblem> problems)
        {
            GeriatricPrecautionsCheck(prefs, patient, HiclFromGcn(gcnSeqNo), drugName, ref problems);
        }

        /// <summary>The drug's precautions for children whose age range holds the patient's age.</summary>
        public void PediatricPrecautionsCheck(DrugInteractionPreference prefs, Patient patient, int hiclSeqNo, string drugName, ref List<DrugInteractionProblem> problems)
        {
            int ageDays = AgeInDays(patient);
            if (ageDays < 0)
                return;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT code FROM drug_pediatric_precaution WHERE hicl_seqno = @hicl_seqno "
                + "AND min_age_days <= @age AND max_age_days >= @age", client, new SmartParam("@hicl_seqno", hiclSeqNo), new SmartParam("@age", ageDays)))
            {
                foreach (SmartRow row in table)
                {
                    PediatricPrecaution precaution = new PediatricPrecautionLoader().GetPediatricPrecautionbyCode(row["code"].GetInt32());
                    problems.Add(Precaution(precaution, precaution.SeverityLevel, "Pediatric Precaution", drugName, precaution.Description, precaution.Precaution,
                        DrugInteractionProblem.eProblemEventType.Pediatric, precaution.Code));
                }
            }
        }

        public void PediatricPrecautionsCheckbyGcnSeqno(DrugInteractionPreference prefs, Patient patient, int gcnSeqNo, string drugName, ref List<DrugInteractionProblem> problems)
        {
            PediatricPrecautionsCheck(prefs, patient, HiclFromGcn(gcnSeqNo), drugName, ref problems);
        }

        /// <summary>Writes the findings to the DUR audit (see DrugInteractionProblemSaver).</summary>
        public bool SaveLog(List<DrugInteractionProblem> problems, ref string auditId, ref int auditMask)
        {
            return new DrugInteractionProblemSaver().Save(problems, ref auditId, ref auditMask);
        }

        private void AddContraindications(DrugInteractionPreference prefs, IEnumerable<Contraindication> found, List<DrugInteractionProblem> problems)
        {
            foreach (Contraindication c in found)
            {
                problems.Add(new DrugInteractionProblem
                {
                    Problem = c,
                    Cause = c.SearchICD9M,
                    CauseText = c.SelectedGeneric ? c.GenericName : c.BrandName,
                    Description = "Drug-Disease Contraindication",
                    Warning = c.Description,
                    WarningType = DrugInteractionProblem.eWarningType.DAC,
                    EventType = DrugInteractionProblem.eProblemEventType.DrugToProblem,
                    SeverityLevel = c.SeverityLevel,
                    Display = c.Display(prefs),
                    PracticeID = c.PracticeID,
                    SourceID = (int)CallerID,
                    DUR_Audit_Key = c.SearchICD9M
                });
            }
        }

        private DrugInteractionProblem Precaution(MappableObject problem, int level, string description, string drugName, string warning, string detail,
            DrugInteractionProblem.eProblemEventType eventType, int code)
        {
            return new DrugInteractionProblem
            {
                Problem = problem,
                Cause = code.ToString(),
                CauseText = drugName,
                Description = description,
                Warning = warning,
                WarningDetail = detail,
                WarningType = DrugInteractionProblem.eWarningType.DAC,
                EventType = eventType,
                SeverityLevel = level,
                Display = true,
                SourceID = (int)CallerID,
                DUR_Audit_Key = code.ToString()
            };
        }

        /// <summary>The patient's age in days from the date of birth (yyyyMMdd); -1 when it is not known.</summary>
        private static int AgeInDays(Patient patient)
        {
            DateTime born;
            if (patient == null || !DateTime.TryParseExact(patient.DateOfBirth, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture,
                System.Globalization.DateTimeStyles.None, out born))
                return -1;
            return (int)(DateTime.Today - born).TotalDays;
        }

        private static int HiclFromGcn(int gcnSeqNo)
        {
            return new MedicationDbHelper().GetHiclSeqnoFromGcnSeq(gcnSeqNo);
        }
    }
}
