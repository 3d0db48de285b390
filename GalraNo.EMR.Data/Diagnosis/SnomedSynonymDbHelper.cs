using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>Where an edited synonym stands: as loaded, added, changed or deleted (not yet saved).</summary>
    public enum SynonymStatus
    {
        Current,
        Added,
        Updated,
        Deleted
    }

    /// <summary>
    /// A synonym a practice or a user gave a SNOMED concept. A practice synonym has the practice's id
    /// and user 0; a user's synonym has practice "0000" and the user's id.
    /// </summary>
    public interface ISnomedSynonym
    {
        string SynonymId { get; set; }
        string ConceptId { get; set; }
        string PracticeId { get; set; }
        int SynonymUserId { get; set; }
        string Description { get; set; }
        /// <summary>The user who edits the synonym.</summary>
        int UserId { get; set; }
        SynonymStatus Status { get; set; }
    }

    public class SnomedSynonym : ISnomedSynonym
    {
        public string SynonymId { get; set; }
        public string ConceptId { get; set; }
        public string PracticeId { get; set; }
        public int SynonymUserId { get; set; }
        public string Description { get; set; }
        public int UserId { get; set; }
        public SynonymStatus Status { get; set; }
    }

    /// <summary>
    /// The synonyms of a SNOMED concept: the terminology's own (snomed_descriptions) and those of the
    /// practice and the user (snomed_synonym).
    /// </summary>
    public class SnomedSynonymDbHelper
    {
        private const string C_COLUMNS = "synonym_id, concept_id, practice_id, synonym_user_id, description";

        /// <summary>The terminology's synonyms of the concept.</summary>
        public List<string> GetSynonyms(string conceptId)
        {
            List<string> synonyms = new List<string>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT term FROM snomed_descriptions WHERE concept_id = @concept_id ORDER BY term",
                client, new SmartParam("@concept_id", conceptId)))
            {
                foreach (SmartRow row in table)
                    synonyms.Add(row["term"].GetString());
            }
            return synonyms;
        }

        /// <summary>The practice's synonyms of the concept.</summary>
        public List<ISnomedSynonym> GetPracticeSynonyms(string conceptId, string practiceId, int userId)
        {
            return Load(conceptId, practiceId, 0, userId);
        }

        /// <summary>The user's own synonyms of the concept.</summary>
        public List<ISnomedSynonym> GetUserSynonyms(string conceptId, int userId)
        {
            return Load(conceptId, "0000", userId, userId);
        }

        public void AddSynonym(ISnomedSynonym synonym)
        {
            synonym.SynonymId = Guid.NewGuid().ToString().ToUpper();
            Execute("INSERT INTO snomed_synonym (" + C_COLUMNS + ", created_by, create_timestamp, modified_by, modify_timestamp) "
                + "VALUES (@synonym_id, @concept_id, @practice_id, @synonym_user_id, @description, @user_id, CURRENT_TIMESTAMP, @user_id, CURRENT_TIMESTAMP)",
                synonym);
            synonym.Status = SynonymStatus.Current;
        }

        public void UpdateSynonym(ISnomedSynonym synonym)
        {
            Execute("UPDATE snomed_synonym SET description = @description, modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP "
                + "WHERE synonym_id = @synonym_id", synonym);
            synonym.Status = SynonymStatus.Current;
        }

        public void DeleteSynonym(ISnomedSynonym synonym)
        {
            Execute("DELETE FROM snomed_synonym WHERE synonym_id = @synonym_id", synonym);
        }

        private static void Execute(string sql, ISnomedSynonym synonym)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery(sql,
                    new SmartParam("@synonym_id", synonym.SynonymId ?? string.Empty), new SmartParam("@concept_id", synonym.ConceptId ?? string.Empty),
                    new SmartParam("@practice_id", synonym.PracticeId ?? string.Empty), new SmartParam("@synonym_user_id", synonym.SynonymUserId),
                    new SmartParam("@description", synonym.Description ?? string.Empty), new SmartParam("@user_id", synonym.UserId));
            }
        }

        private static List<ISnomedSynonym> Load(string conceptId, string practiceId, int synonymUserId, int userId)
        {
            List<ISnomedSynonym> synonyms = new List<ISnomedSynonym>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT " + C_COLUMNS + " FROM snomed_synonym WHERE concept_id = @concept_id "
                + "AND practice_id = @practice_id AND synonym_user_id = @synonym_user_id ORDER BY description", client,
                new SmartParam("@concept_id", conceptId), new SmartParam("@practice_id", practiceId), new SmartParam("@synonym_user_id", synonymUserId)))
            {
                foreach (SmartRow row in table)
                {
                    synonyms.Add(new SnomedSynonym
                    {
                        SynonymId = row["synonym_id"].GetString(),
                        ConceptId = row["concept_id"].GetString(),
                        PracticeId = row["practice_id"].GetString(),
                        SynonymUserId = row["synonym_user_id"].GetInt32Safe(),
                        Description = row["description"].GetString(),
                        UserId = userId,
                        Status = SynonymStatus.Current
                    });
                }
            }
            return synonyms;
        }
    }
}
