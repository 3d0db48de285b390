using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication.DrugInteraction
{
    /// <summary>The pediatric precautions of the drug database (drug_pediatric_precaution).</summary>
    public class PediatricPrecautionLoader
    {
        private const string C_SELECT = "SELECT code, severity_level, description, precaution, comment, min_age_days, max_age_days FROM drug_pediatric_precaution";

        public List<PediatricPrecaution> GetAllPediatricPrecautions()
        {
            return Read(C_SELECT + " ORDER BY severity_level, description");
        }

        /// <summary>The precaution of that code; null when there is none.</summary>
        public PediatricPrecaution GetPediatricPrecautionbyCode(int code)
        {
            List<PediatricPrecaution> list = Read(C_SELECT + " WHERE code = @code", new SmartParam("@code", code));
            return list.Count > 0 ? list[0] : null;
        }

        private static List<PediatricPrecaution> Read(string sql, params SmartParam[] parameters)
        {
            List<PediatricPrecaution> list = new List<PediatricPrecaution>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(sql, client, parameters))
            {
                foreach (SmartRow row in table)
                {
                    list.Add(new PediatricPrecaution
                    {
                        Code = row["code"].GetInt32(),
                        SeverityLevel = row["severity_level"].GetInt32Safe(),
                        Description = row["description"].GetString(),
                        Precaution = row["precaution"].GetString(),
                        Comment = row["comment"].GetString(),
                        MinAge = row["min_age_days"].GetInt32Safe(),
                        MaxAge = row["max_age_days"].GetInt32Safe()
                    });
                }
            }
            return list;
        }
    }

    /// <summary>The geriatric precautions of the drug database (drug_geriatric_precaution).</summary>
    public class GeriatricPrecautionLoader
    {
        private const string C_SELECT = "SELECT code, severity_level, description, comment, renal_ind, hepatic_ind, cardio_ind, pulmonary_ind, neuro_ind, endocrine_ind "
            + "FROM drug_geriatric_precaution";

        public List<GeriatricPrecaution> GetAllGeriatricPrecautions()
        {
            return Read(C_SELECT + " ORDER BY severity_level, description");
        }

        /// <summary>The precaution of that code; null when there is none.</summary>
        public GeriatricPrecaution GetGeriatricPrecautionbyCode(int code)
        {
            List<GeriatricPrecaution> list = Read(C_SELECT + " WHERE code = @code", new SmartParam("@code", code));
            return list.Count > 0 ? list[0] : null;
        }

        private static List<GeriatricPrecaution> Read(string sql, params SmartParam[] parameters)
        {
            List<GeriatricPrecaution> list = new List<GeriatricPrecaution>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(sql, client, parameters))
            {
                foreach (SmartRow row in table)
                {
                    list.Add(new GeriatricPrecaution
                    {
                        Code = row["code"].GetInt32(),
                        SeverityLevel = row["severity_level"].GetInt32Safe(),
                        Description = row["description"].GetString(),
                        Comment = row["comment"].GetString(),
                        RnlFlag = row["renal_ind"].GetString() == "Y",
                        HepFlag = row["hepatic_ind"].GetString() == "Y",
                        CardFlag = row["cardio_ind"].GetString() == "Y",
                        PulmFlag = row["pulmonary_ind"].GetString() == "Y",
                        NeurFlag = row["neuro_ind"].GetString() == "Y",
                        EndFlag = row["endocrine_ind"].GetString() == "Y"
                    });
                }
            }
            return list;
        }
    }

    /// <summary>A practice's suppressed DUR findings (practice_dur_suppress), by DUR type.</summary>
    public class PracticeDurSuppressLoader
    {
        public List<PractSuppressDUR> GetListByDurType(string enterpriseId, string practiceId, int durType)
        {
            List<PractSuppressDUR> list = new List<PractSuppressDUR>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT uniq_id, dur_id_1, dur_id_2, dur_id_3, dur_id_4 FROM practice_dur_suppress "
                + "WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id AND dur_type = @dur_type AND delete_ind = 'N'", client,
                new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@practice_id", practiceId), new SmartParam("@dur_type", durType)))
            {
                foreach (SmartRow row in table)
                {
                    list.Add(new PractSuppressDUR
                    {
                        UniqID = row["uniq_id"].GetSysGuid(),
                        DURId1 = row["dur_id_1"].GetString(),
                        DURId2 = row["dur_id_2"].GetString(),
                        DURId3 = row["dur_id_3"].GetString(),
                        DURId4 = row["dur_id_4"].GetString()
                    });
                }
            }
            return list;
        }

        /// <summary>Marks every suppression of the type deleted for the practice.</summary>
        public void DeleteListByDurType(string enterpriseId, string practiceId, int userId, int durType)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("UPDATE practice_dur_suppress SET delete_ind = 'Y', modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP "
                    + "WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id AND dur_type = @dur_type AND delete_ind = 'N'",
                    new SmartParam("@user_id", userId), new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@practice_id", practiceId),
                    new SmartParam("@dur_type", durType));
            }
        }

        /// <summary>Marks one suppression deleted.</summary>
        public void DeletePracticeSuppressRec(int userId, Guid uniqId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("UPDATE practice_dur_suppress SET delete_ind = 'Y', modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP WHERE uniq_id = @uniq_id",
                    new SmartParam("@user_id", userId), new SmartParam("@uniq_id", uniqId));
            }
        }
    }

    /// <summary>Adds a practice's suppression of a DUR finding (the finding's keys in the type's order).</summary>
    public class PracticeDurSuppressSaver
    {
        public void Save(string enterpriseId, string practiceId, int userId, int durType, string durId1, string durId2, string durId3, string durId4)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("INSERT INTO practice_dur_suppress (uniq_id, enterprise_id, practice_id, dur_type, dur_id_1, dur_id_2, dur_id_3, dur_id_4, "
                    + "delete_ind, created_by, create_timestamp) VALUES (@uniq_id, @enterprise_id, @practice_id, @dur_type, @dur_id_1, @dur_id_2, @dur_id_3, "
                    + "@dur_id_4, 'N', @user_id, CURRENT_TIMESTAMP)",
                    new SmartParam("@uniq_id", Guid.NewGuid()), new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@practice_id", practiceId),
                    new SmartParam("@dur_type", durType), new SmartParam("@dur_id_1", durId1 ?? string.Empty), new SmartParam("@dur_id_2", durId2 ?? string.Empty),
                    new SmartParam("@dur_id_3", durId3 ?? string.Empty), new SmartParam("@dur_id_4", durId4 ?? string.Empty), new SmartParam("@user_id", userId));
            }
        }
    }

    /// <summary>A DUR finding a user suppressed, for one patient or (empty person id) for all.</summary>
    public class UserSuppressDUR
    {
        public string UniqID { get; set; }
        public string EnterpriseID { get; set; }
        public string PracticeID { get; set; }
        public int UserID { get; set; }
        public string PersonID { get; set; }
        public int DurType { get; set; }
        public string DURId1 { get; set; }
        public string DURId2 { get; set; }
        public string DURId3 { get; set; }
        public string DURId4 { get; set; }
    }

    /// <summary>Reads a user's active DUR suppressions (user_dur_suppress).</summary>
    public class UserDurSuppressLoader
    {
        public List<UserSuppressDUR> GetAllActiveSuppressForUser(string enterpriseId, string practiceId, int userId)
        {
            List<UserSuppressDUR> list = new List<UserSuppressDUR>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT uniq_id, person_id, dur_type, dur_id_1, dur_id_2, dur_id_3, dur_id_4 FROM user_dur_suppress "
                + "WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id AND user_id = @user_id AND active_ind = 'Y'", client,
                new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@practice_id", practiceId), new SmartParam("@user_id", userId)))
            {
                foreach (SmartRow row in table)
                {
                    list.Add(new UserSuppressDUR
                    {
                        UniqID = row["uniq_id"].GetString(),
                        EnterpriseID = enterpriseId,
                        PracticeID = practiceId,
                        UserID = userId,
                        PersonID = row["person_id"].GetString(),
                        DurType = row["dur_type"].GetInt32(),
                        DURId1 = row["dur_id_1"].GetString(),
                        DURId2 = row["dur_id_2"].GetString(),
                        DURId3 = row["dur_id_3"].GetString(),
                        DURId4 = row["dur_id_4"].GetString()
                    });
                }
            }
            return list;
        }
    }

    /// <summary>Drug-drug interactions of the drug database by interaction code or medication name.</summary>
    public class DrugInteractionLoader
    {
        /// <summary>The interaction's description; empty when the code is unknown.</summary>
        public string DrugInteractionDesc(int interactionCode)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT warning FROM drug_interaction WHERE interaction_code = @code", client,
                new SmartParam("@code", interactionCode)))
            {
                return table.Count > 0 ? table[0]["warning"].GetString() : string.Empty;
            }
        }

        /// <summary>The interactions of the medication names' drugs (one row per interaction).</summary>
        public List<DrugInteraction> GetInteractionsbyMedNameID(List<int> medNameIdList)
        {
            List<DrugInteraction> list = new List<DrugInteraction>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                foreach (int medNameId in medNameIdList)
                {
                    using (SmartDataTable table = new SmartDataTable("SELECT DISTINCT i.interaction_code, i.hicl_seqno_1, i.hicl_seqno_2, i.severity_level, i.warning "
                        + "FROM med_name_drug m JOIN drug_interaction i ON i.hicl_seqno_1 = m.hicl_seqno OR i.hicl_seqno_2 = m.hicl_seqno "
                        + "WHERE m.med_name_id = @med_name_id", client, new SmartParam("@med_name_id", medNameId)))
                    {
                        foreach (SmartRow row in table)
                        {
                            if (list.Exists(d => d.DrugInteractionCode == row["interaction_code"].GetInt32Safe()))
                                continue;
                            list.Add(new DrugInteraction
                            {
                                DrugInteractionCode = row["interaction_code"].GetInt32Safe(),
                                HICL_SeqNo1 = row["hicl_seqno_1"].GetInt32(),
                                HICL_SeqNo2 = row["hicl_seqno_2"].GetInt32(),
                                SeverityLevel = row["severity_level"].GetInt32(),
                                Warning = row["warning"].GetString(),
                                Description = row["warning"].GetString()
                            });
                        }
                    }
                }
            }
            return list;
        }
    }

    /// <summary>Contraindications of drugs by medication name, and one contraindication by its keys.</summary>
    public interface IContraindicationLoader
    {
        List<Contraindication> GetContraindicationsbyMedNameID(List<int> medNameIdList);
        Contraindication GetContraindicationRec(int gcnSeqno, int dxid, string conditionCode, int severityLevel);
    }

    /// <summary>The ICD-9 contraindications (drug_contraindication, code system ICD9).</summary>
    public class ContraindicationLoader : IContraindicationLoader
    {
        protected virtual string CodeSystem
        {
            get { return "ICD9"; }
        }

        private const string C_SELECT = "SELECT m.med_name, m.gcn_seqno, c.dxid, c.condition_code, c.condition_description, c.description, c.severity_level, c.nav_code "
            + "FROM med_name_drug m JOIN drug_contraindication c ON c.hicl_seqno = m.hicl_seqno WHERE c.code_system = @code_system AND ";

        public List<Contraindication> GetContraindicationsbyMedNameID(List<int> medNameIdList)
        {
            List<Contraindication> list = new List<Contraindication>();
            foreach (int medNameId in medNameIdList)
                list.AddRange(Read("m.med_name_id = @med_name_id", new SmartParam("@code_system", CodeSystem), new SmartParam("@med_name_id", medNameId)));
            return list;
        }

        /// <summary>The contraindication of those keys; null when there is none.</summary>
        public Contraindication GetContraindicationRec(int gcnSeqno, int dxid, string conditionCode, int severityLevel)
        {
            List<Contraindication> list = Read("m.gcn_seqno = @gcn_seqno AND c.dxid = @dxid AND c.condition_code = @condition_code AND c.severity_level = @severity_level",
                new SmartParam("@code_system", CodeSystem), new SmartParam("@gcn_seqno", gcnSeqno), new SmartParam("@dxid", dxid),
                new SmartParam("@condition_code", conditionCode), new SmartParam("@severity_level", severityLevel));
            return list.Count > 0 ? list[0] : null;
        }

        private static List<Contraindication> Read(string condition, params SmartParam[] parameters)
        {
            List<Contraindication> list = new List<Contraindication>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(C_SELECT + condition, client, parameters))
            {
                foreach (SmartRow row in table)
                {
                    list.Add(new Contraindication
                    {
                        MedicationName = row["med_name"].GetString(),
                        BrandName = row["med_name"].GetString(),
                        GcnSeqno = row["gcn_seqno"].GetInt32Safe(),
                        DXID = row["dxid"].GetInt32Safe(),
                        SearchICD9M = row["condition_code"].GetString(),
                        SearchICD9MDescription = row["condition_description"].GetString(),
                        Description = row["description"].GetString(),
                        SeverityLevel = row["severity_level"].GetInt32(),
                        NavCode = row["nav_code"].GetInt32()
                    });
                }
            }
            return list;
        }
    }

    /// <summary>The ICD-10 contraindications (drug_contraindication, code system ICD10).</summary>
    public class ContraindicationICD10Loader : ContraindicationLoader
    {
        protected override string CodeSystem
        {
            get { return "ICD10"; }
        }
    }
}

namespace GalraNo.EMR.Data.Medication.DrugInteraction
{
    /// <summary>Reads key and value pairs from a table: the key column and the value expression the caller gives, under its condition.</summary>
    public class PairedSimpleDBValueLoader
    {
        /// <summary>
        /// The pairs of the rows that meet the condition (SELECT key, value FROM table WHERE condition). The two flags (the
        /// callers pass false, false) ask for nothing more.
        /// </summary>
        public List<PairedSimpleDBValue> GetValueList(string keyColumn, string valueExpression, string table, string condition, bool distinct, bool addEmpty)
        {
            List<PairedSimpleDBValue> list = new List<PairedSimpleDBValue>();
            if (addEmpty)
                list.Add(new PairedSimpleDBValue(string.Empty, string.Empty));
            string sql = "SELECT " + (distinct ? "DISTINCT " : string.Empty) + keyColumn + ", " + valueExpression + " FROM " + table
                + (string.IsNullOrEmpty(condition) ? string.Empty : " WHERE " + condition);
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable rows = new SmartDataTable(sql, client))
            {
                foreach (SmartRow row in rows)
                    list.Add(new PairedSimpleDBValue(row[0].GetString(), row[1].GetString()));
            }
            return list;
        }

        /// <summary>The pair of the first row that meets the condition; an empty pair when there is none.</summary>
        public PairedSimpleDBValue GetValue(string keyColumn, string valueExpression, string table, string condition)
        {
            List<PairedSimpleDBValue> list = GetValueList(keyColumn, valueExpression, table, condition, false, false);
            return list.Count > 0 ? list[0] : new PairedSimpleDBValue(string.Empty, string.Empty);
        }
    }
}

namespace GalraNo.EMR.Data.Medication.DrugInteraction
{
    /// <summary>Adds a user's suppression of a DUR finding (user_dur_suppress), for one patient or (no person) for all.</summary>
    public class UserDurSuppressSaver
    {
        public void Save(string enterpriseId, string practiceId, int userId, string personId, int durType, string durId1, string durId2, string durId3, string durId4)
        {
            Guid person;
            object personValue = Guid.TryParse(personId, out person) ? (object)person : DBNull.Value;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("INSERT INTO user_dur_suppress (uniq_id, enterprise_id, practice_id, user_id, person_id, dur_type, dur_id_1, dur_id_2, dur_id_3, "
                    + "dur_id_4, active_ind) VALUES (@uniq_id, @enterprise_id, @practice_id, @user_id, @person_id, @dur_type, @dur_id_1, @dur_id_2, @dur_id_3, @dur_id_4, 'Y')",
                    new SmartParam("@uniq_id", Guid.NewGuid()), new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@practice_id", practiceId),
                    new SmartParam("@user_id", userId), new SmartParam("@person_id", personValue), new SmartParam("@dur_type", durType),
                    new SmartParam("@dur_id_1", durId1 ?? string.Empty), new SmartParam("@dur_id_2", durId2 ?? string.Empty),
                    new SmartParam("@dur_id_3", durId3 ?? string.Empty), new SmartParam("@dur_id_4", durId4 ?? string.Empty));
            }
        }
    }
}
