using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Diagnosis
{
    /// <summary>A note on a SNOMED problem (patient_problem_notes).</summary>
    public class ProblemNoteData : IProblemNoteData
    {
        public string NoteId { get; set; }
        public string ProblemId { get; set; }
        public string Note { get; set; }
        public int CreatedBy { get; set; }
        public DateTime CreateTimestamp { get; set; }
    }

    /// <summary>
    /// The patient's SNOMED problems (patient_problems; every change first copies the row to patient_problems_history),
    /// their notes, statuses and the tracked-problem list (patient_problems_tracked).
    /// </summary>
    public class SnomedDataAccess : DiagnosisDbBase, ISnomedDataAccess
    {
        private const string C_COLUMNS = "uniq_id, person_id, enterprise_id, practice_id, provider_id, location_id, concept_id, description, "
            + "fully_specified_name, onset_date, resolved_date, last_addressed, chronic_ind, secondary_condition_ind, clinical_status_id, problem_status_id, "
            + "side_id, site, recorded_elsewhere_ind, recorded_elsewhere_source, resolved_by, resolved_reason, delete_ind, created_by, create_timestamp, "
            + "modified_by, modify_timestamp";

        private static SmartParam[] Params(ISnomedData c)
        {
            return new[]
            {
                new SmartParam("@uniq_id", c.Id), new SmartParam("@person_id", new Guid(c.PersonId)), new SmartParam("@enterprise_id", c.EnterpriseId),
                new SmartParam("@practice_id", c.PracticeId), new SmartParam("@provider_id", c.ProviderId), new SmartParam("@location_id", c.LocationId),
                new SmartParam("@concept_id", c.ConceptId), new SmartParam("@description", c.Description),
                new SmartParam("@fully_specified_name", c.FullySpecifiedName), new SmartParam("@onset_date", c.DateOnset),
                new SmartParam("@resolved_date", c.DateResolved), new SmartParam("@last_addressed", c.LastAddressed),
                new SmartParam("@chronic_ind", c.ChronicIndicator), new SmartParam("@secondary_condition_ind", c.SecondaryConditionIndicator),
                new SmartParam("@clinical_status_id", c.ClinicalStatusId), new SmartParam("@problem_status_id", c.ProblemStatusId),
                new SmartParam("@side_id", c.SideId), new SmartParam("@site", c.Site), new SmartParam("@recorded_elsewhere_ind", c.RecordedElsewhereIndicator),
                new SmartParam("@recorded_elsewhere_source", c.RecordedElsewhereSource), new SmartParam("@user_id", c.ModifiedBy != 0 ? c.ModifiedBy : c.CreatedBy)
            };
        }

        private void History(Guid id)
        {
            Execute("INSERT INTO patient_problems_history (" + C_COLUMNS + ") SELECT " + C_COLUMNS + " FROM patient_problems WHERE uniq_id = @uniq_id",
                new SmartParam("@uniq_id", id));
        }

        public int AddSnomedConcept(ISnomedData concept)
        {
            if (concept.Id == Guid.Empty)
                concept.Id = Guid.NewGuid();
            return Execute("INSERT INTO patient_problems (" + C_COLUMNS + ") VALUES (@uniq_id, @person_id, @enterprise_id, @practice_id, @provider_id, "
                + "@location_id, @concept_id, @description, @fully_specified_name, @onset_date, @resolved_date, @last_addressed, @chronic_ind, "
                + "@secondary_condition_ind, @clinical_status_id, @problem_status_id, @side_id, @site, @recorded_elsewhere_ind, @recorded_elsewhere_source, "
                + "NULL, NULL, 'N', @user_id, CURRENT_TIMESTAMP, @user_id, CURRENT_TIMESTAMP)", Params(concept));
        }

        public int DeleteSnomedConcept(ISnomedData concept)
        {
            History(concept.Id);
            return Execute("UPDATE patient_problems SET delete_ind = 'Y', modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP WHERE uniq_id = @uniq_id",
                new SmartParam("@user_id", concept.ModifiedBy), new SmartParam("@uniq_id", concept.Id));
        }

        public int ResolveSnomedConcept(Guid snomedDataId, int userId, string reason)
        {
            History(snomedDataId);
            return Execute("UPDATE patient_problems SET resolved_date = @resolved_date, resolved_by = @user_id, resolved_reason = @reason, modified_by = @user_id2, "
                + "modify_timestamp = CURRENT_TIMESTAMP WHERE uniq_id = @uniq_id", new SmartParam("@resolved_date", DateTime.Today.ToString("yyyyMMdd")),
                new SmartParam("@user_id", userId), new SmartParam("@reason", reason), new SmartParam("@user_id2", userId), new SmartParam("@uniq_id", snomedDataId));
        }

        public int UpdateSnomedConcept(ISnomedData concept)
        {
            History(concept.Id);
            return Execute("UPDATE patient_problems SET description = @description, onset_date = @onset_date, resolved_date = @resolved_date, "
                + "last_addressed = @last_addressed, chronic_ind = @chronic_ind, secondary_condition_ind = @secondary_condition_ind, "
                + "clinical_status_id = @clinical_status_id, problem_status_id = @problem_status_id, side_id = @side_id, site = @site, "
                + "modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP WHERE uniq_id = @uniq_id AND person_id = @person_id", Params(concept));
        }

        /// <summary>Points the problem at another concept (the remapped concept id and names).</summary>
        public int RemapSnomedConcept(ISnomedData concept)
        {
            History(concept.Id);
            return Execute("UPDATE patient_problems SET concept_id = @concept_id, description = @description, fully_specified_name = @fully_specified_name, "
                + "modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP WHERE uniq_id = @uniq_id AND person_id = @person_id", Params(concept));
        }

        /// <summary>An update from the export tool also takes the provider, location and recorded-elsewhere source it gives.</summary>
        public int UpdateSnomedConceptFromExportTool(ISnomedData concept)
        {
            int n = UpdateSnomedConcept(concept);
            Execute("UPDATE patient_problems SET provider_id = @provider_id, location_id = @location_id, recorded_elsewhere_ind = @recorded_elsewhere_ind, "
                + "recorded_elsewhere_source = @recorded_elsewhere_source, concept_id = @concept_id, fully_specified_name = @fully_specified_name "
                + "WHERE uniq_id = @uniq_id AND person_id = @person_id AND practice_id = @practice_id AND enterprise_id = @enterprise_id", Params(concept));
            return n;
        }

        public void GetSnomedConceptDetails(ref ISnomedData data)
        {
            using (SmartDataTable table = new SmartDataTable("SELECT " + C_COLUMNS + " FROM patient_problems WHERE uniq_id = @uniq_id", Client,
                new SmartParam("@uniq_id", data.Id)))
            {
                if (table.Count > 0)
                    Fill(data, table[0]);
            }
        }

        public List<ISnomedData> LoadPatientProblems(string personId, int userId, string enterpriseId, bool enterpriseChart, string practiceId)
        {
            return Load("SELECT " + C_COLUMNS + " FROM patient_problems WHERE person_id = @person_id AND enterprise_id = @enterprise_id "
                + "AND (@enterprise_chart = 'Y' OR practice_id = @practice_id) AND delete_ind = 'N' ORDER BY create_timestamp",
                new SmartParam("@person_id", new Guid(personId)), new SmartParam("@enterprise_id", enterpriseId),
                new SmartParam("@enterprise_chart", enterpriseChart ? "Y" : "N"), new SmartParam("@practice_id", practiceId));
        }

        public List<ISnomedData> LoadProblemHistory(string problemId)
        {
            return Load("SELECT " + C_COLUMNS + " FROM patient_problems_history WHERE uniq_id = @uniq_id ORDER BY modify_timestamp DESC",
                new SmartParam("@uniq_id", new Guid(problemId)));
        }

        private List<ISnomedData> Load(string sql, params SmartParam[] parameters)
        {
            List<ISnomedData> list = new List<ISnomedData>();
            using (SmartDataTable table = new SmartDataTable(sql, Client, parameters))
            {
                foreach (SmartRow row in table)
                {
                    SnomedData d = new SnomedData();
                    Fill(d, row);
                    list.Add(d);
                }
            }
            return list;
        }

        private static void Fill(ISnomedData d, SmartRow row)
        {
            d.Id = row["uniq_id"].GetSysGuid();
            d.PersonId = row["person_id"].GetString();
            d.EnterpriseId = row["enterprise_id"].GetString();
            d.PracticeId = row["practice_id"].GetString();
            d.ProviderId = row["provider_id"].IsNull ? Guid.Empty : row["provider_id"].GetSysGuid();
            d.LocationId = row["location_id"].IsNull ? Guid.Empty : row["location_id"].GetSysGuid();
            d.ConceptId = row["concept_id"].GetString();
            d.Description = row["description"].GetString();
            d.FullySpecifiedName = row["fully_specified_name"].GetString();
            d.DateOnset = row["onset_date"].GetString();
            d.DateResolved = row["resolved_date"].GetString();
            d.LastAddressed = row["last_addressed"].GetString();
            d.ChronicIndicator = row["chronic_ind"].GetString();
            d.SecondaryConditionIndicator = row["secondary_condition_ind"].GetString();
            d.ClinicalStatusId = row["clinical_status_id"].GetSysGuidSafe();
            d.ProblemStatusId = row["problem_status_id"].GetString();
            d.SideId = row["side_id"].GetString();
            d.Site = row["site"].GetString();
            d.RecordedElsewhereIndicator = row["recorded_elsewhere_ind"].GetString();
            d.RecordedElsewhereSource = row["recorded_elsewhere_source"].GetString();
            d.ResolvedBy = row["resolved_by"].GetNullableInt32();
            d.ResolvedReason = row["resolved_reason"].GetString();
            d.DeleteIndicator = row["delete_ind"].GetString();
            d.CreatedBy = row["created_by"].GetInt32Safe();
            d.ModifiedBy = row["modified_by"].GetInt32Safe();
        }

        public List<IProblemNoteData> GetProblemNotes(string problemId)
        {
            List<IProblemNoteData> list = new List<IProblemNoteData>();
            using (SmartDataTable table = new SmartDataTable("SELECT note_id, problem_id, note, created_by, create_timestamp FROM patient_problem_notes "
                + "WHERE problem_id = @problem_id AND delete_ind = 'N' ORDER BY create_timestamp", Client, new SmartParam("@problem_id", new Guid(problemId))))
            {
                foreach (SmartRow row in table)
                {
                    list.Add(new ProblemNoteData
                    {
                        NoteId = row["note_id"].GetString(),
                        ProblemId = row["problem_id"].GetString(),
                        Note = row["note"].GetString(),
                        CreatedBy = row["created_by"].GetInt32Safe(),
                        CreateTimestamp = row["create_timestamp"].GetDateTime()
                    });
                }
            }
            return list;
        }

        /// <summary>Adds the note and returns its id.</summary>
        public string AddProblemNote(string problemId, string note, int userId, int timezoneRefId)
        {
            Guid id = Guid.NewGuid();
            Execute("INSERT INTO patient_problem_notes (note_id, problem_id, note, delete_ind, created_by, create_timestamp, create_timestamp_tz) "
                + "VALUES (@note_id, @problem_id, @note, 'N', @user_id, CURRENT_TIMESTAMP, @tz)", new SmartParam("@note_id", id),
                new SmartParam("@problem_id", new Guid(problemId)), new SmartParam("@note", note), new SmartParam("@user_id", userId),
                new SmartParam("@tz", timezoneRefId));
            return id.ToString();
        }

        public int UpdateProblemNote(string noteId, string note, int userId, int timezoneRefId)
        {
            return Execute("UPDATE patient_problem_notes SET note = @note, modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP, "
                + "modify_timestamp_tz = @tz WHERE note_id = @note_id", new SmartParam("@note", note), new SmartParam("@user_id", userId),
                new SmartParam("@tz", timezoneRefId), new SmartParam("@note_id", new Guid(noteId)));
        }

        public int DeleteProblemNote(string noteId, int userId, int timezoneRefId)
        {
            return Execute("UPDATE patient_problem_notes SET delete_ind = 'Y', modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP, "
                + "modify_timestamp_tz = @tz WHERE note_id = @note_id", new SmartParam("@user_id", userId), new SmartParam("@tz", timezoneRefId),
                new SmartParam("@note_id", new Guid(noteId)));
        }

        public Dictionary<string, string> GetSnomedStatuses()
        {
            return Pairs("SELECT status_id, description FROM problem_status_mstr ORDER BY status_id");
        }

        public string GetStatusById(string id)
        {
            return Scalar("SELECT description FROM problem_status_mstr WHERE status_id = @id", new SmartParam("@id", id));
        }

        public string GetStatusIdFromText(string statusText)
        {
            return Scalar("SELECT status_id FROM problem_status_mstr WHERE description = @description", new SmartParam("@description", statusText));
        }

        public int AddSnomedConceptToTracked(ISnomedData concept, int userId)
        {
            return Execute("INSERT INTO patient_problems_tracked (problem_id, person_id, created_by, create_timestamp) VALUES (@problem_id, @person_id, @user_id, CURRENT_TIMESTAMP)",
                new SmartParam("@problem_id", concept.Id), new SmartParam("@person_id", new Guid(concept.PersonId)), new SmartParam("@user_id", userId));
        }

        public int DeleteSnomedConceptFromTracked(ISnomedData concept, int userId)
        {
            return Execute("DELETE FROM patient_problems_tracked WHERE problem_id = @problem_id", new SmartParam("@problem_id", concept.Id));
        }

        /// <summary>Maps the SNOMED concept to the ICD code (snomed_icd_xref), replacing the concept's earlier map to that code.</summary>
        public int AddSnomedToIcdXRef(string conceptId, string icdCode, string description)
        {
            Execute("DELETE FROM snomed_icd_xref WHERE concept_id = @concept_id AND icd_code = @icd_code",
                new SmartParam("@concept_id", conceptId ?? string.Empty), new SmartParam("@icd_code", icdCode ?? string.Empty));
            return Execute("INSERT INTO snomed_icd_xref (concept_id, icd_code, description, create_timestamp) VALUES (@concept_id, @icd_code, @description, CURRENT_TIMESTAMP)",
                new SmartParam("@concept_id", conceptId ?? string.Empty), new SmartParam("@icd_code", icdCode ?? string.Empty),
                new SmartParam("@description", description ?? string.Empty));
        }
    }

    /// <summary>Encounter, patient, provider and location look-ups of the problem list.</summary>
    public class ProblemModuleDataAccess : DiagnosisDbBase, IProblemModuleDataAccess
    {
        private class EncounterInfo : IEncounterData
        {
            public string EncId { get; set; }
            public DateTime EncounterDate { get; set; }
            public bool Lock { get; set; }
        }

        private class PatientInfo : IPatientData
        {
            public string PersonId { get; set; }
            public string FirstName { get; set; }
            public string LastName { get; set; }
        }

        public IEncounterData GetEncounterData(string encId)
        {
            using (SmartDataTable table = new SmartDataTable("SELECT enc_id, enc_timestamp, lock_ind FROM patient_encounter WHERE enc_id = @enc_id",
                Client, new SmartParam("@enc_id", new Guid(encId))))
            {
                if (table.Count == 0)
                    return null;
                return new EncounterInfo
                {
                    EncId = table[0]["enc_id"].GetString(),
                    EncounterDate = table[0]["enc_timestamp"].IsNull ? DateTime.MinValue : table[0]["enc_timestamp"].GetDateTime(),
                    Lock = table[0]["lock_ind"].GetString() == "Y"
                };
            }
        }

        public IPatientData GetPatientData(string patientId)
        {
            using (SmartDataTable table = new SmartDataTable("SELECT person_id, first_name, last_name FROM person WHERE person_id = @person_id",
                Client, new SmartParam("@person_id", patientId)))
            {
                if (table.Count == 0)
                    return null;
                return new PatientInfo
                {
                    PersonId = table[0]["person_id"].GetString(),
                    FirstName = table[0]["first_name"].GetString(),
                    LastName = table[0]["last_name"].GetString()
                };
            }
        }

        /// <summary>The practice's providers by name (with the location cross-reference only when providerLocationXref).</summary>
        public Dictionary<Guid, string> GetProviders(string enterpriseId, string practiceId, bool unlimitedDB, bool providerLocationXref)
        {
            Dictionary<Guid, string> map = new Dictionary<Guid, string>();
            using (SmartDataTable table = new SmartDataTable("SELECT pm.provider_id, pm.description FROM provider_mstr pm "
                + "JOIN provider_practice_mstr ppm ON ppm.provider_id = pm.provider_id WHERE ppm.practice_id = @practice_id ORDER BY pm.description",
                Client, new SmartParam("@practice_id", practiceId)))
            {
                foreach (SmartRow row in table)
                    map[row["provider_id"].GetSysGuid()] = row["description"].GetString();
            }
            return map;
        }

        public Dictionary<Guid, string> GetLocations(string practiceId)
        {
            Dictionary<Guid, string> map = new Dictionary<Guid, string>();
            using (SmartDataTable table = new SmartDataTable("SELECT lm.location_id, lm.location_name FROM location_mstr lm JOIN practice_location_xref plx ON plx.location_id = lm.location_id "
                + "WHERE plx.practice_id = @practice_id AND lm.delete_ind = 'N' ORDER BY lm.location_name",
                Client, new SmartParam("@practice_id", practiceId)))
            {
                foreach (SmartRow row in table)
                    map[row["location_id"].GetSysGuid()] = row["location_name"].GetString();
            }
            return map;
        }
    }
}
