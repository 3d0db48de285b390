using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>
    /// A medication list kept for an owner (med_typed_list): a payer's, a practice interface's or a problem's (ICD-9
    /// code) list of medications, with who made it and when.
    /// </summary>
    public abstract class TypedMedicationListDbHelper
    {
        /// <summary>The kind of owner the rows are kept under (med_typed_list.list_type).</summary>
        protected abstract string ListType { get; }

        /// <summary>Replaces the owner's list by the medications given.</summary>
        protected void Write(string listId, List<MedSearchData> meds, int userId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                int createdBy = userId;
                DateTime created = DateTime.Now;
                using (SmartDataTable old = new SmartDataTable("SELECT created_by, create_timestamp FROM med_typed_list WHERE list_type = @list_type AND list_id = @list_id",
                    client, new SmartParam("@list_type", ListType), new SmartParam("@list_id", listId)))
                {
                    if (old.Count > 0)
                    {
                        createdBy = old[0]["created_by"].GetInt32Safe();
                        created = old[0]["create_timestamp"].GetDateTime();
                    }
                }
                client.ExecuteNonQuery("DELETE FROM med_typed_list WHERE list_type = @list_type AND list_id = @list_id",
                    new SmartParam("@list_type", ListType), new SmartParam("@list_id", listId));
                foreach (MedSearchData med in meds)
                {
                    client.ExecuteNonQuery("INSERT INTO med_typed_list (list_type, list_id, med_id, created_by, create_timestamp, modified_by, modify_timestamp) "
                        + "VALUES (@list_type, @list_id, @med_id, @created_by, @create_timestamp, @modified_by, CURRENT_TIMESTAMP)",
                        new SmartParam("@list_type", ListType), new SmartParam("@list_id", listId), new SmartParam("@med_id", med.MedId),
                        new SmartParam("@created_by", createdBy), new SmartParam("@create_timestamp", created), new SmartParam("@modified_by", userId));
                }
            }
        }

        /// <summary>The owner's medications (as the medication search lists them).</summary>
        protected List<MedSearchData> Read(string listId)
        {
            List<MedSearchData> list = new List<MedSearchData>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT m.med_id, m.med_name, m.full_med_name, m.etc_id, m.dosage_form_desc, m.strength_unit_form, "
                + "m.strength_unit_route_form FROM med_typed_list l JOIN med_search m ON m.med_id = l.med_id WHERE l.list_type = @list_type AND l.list_id = @list_id "
                + "ORDER BY m.med_name, m.full_med_name", client, new SmartParam("@list_type", ListType), new SmartParam("@list_id", listId)))
            {
                foreach (SmartRow row in table)
                {
                    list.Add(new MedSearchData
                    {
                        MedId = row["med_id"].GetInt32Safe(),
                        MedName = row["med_name"].GetString(),
                        FullMedName = row["full_med_name"].GetString(),
                        EnhancedTheraputicClassId = row["etc_id"].GetInt32Safe(),
                        MedDosageFromDesc = row["dosage_form_desc"].GetString(),
                        MedStrengthUnitForm = row["strength_unit_form"].GetString(),
                        MedStrengthUnitRouteForm = row["strength_unit_route_form"].GetString()
                    });
                }
            }
            return list;
        }

        /// <summary>Who made the list and last changed it, and when (0 and DateTime.MinValue for a list not saved).</summary>
        protected void WhoWhen(string listId, out int createdBy, out int modifiedBy, out DateTime createTimestamp, out DateTime modifyTimestamp)
        {
            createdBy = 0;
            modifiedBy = 0;
            createTimestamp = DateTime.MinValue;
            modifyTimestamp = DateTime.MinValue;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT created_by, create_timestamp, modified_by, modify_timestamp FROM med_typed_list "
                + "WHERE list_type = @list_type AND list_id = @list_id ORDER BY modify_timestamp DESC", client,
                new SmartParam("@list_type", ListType), new SmartParam("@list_id", listId)))
            {
                if (table.Count == 0)
                    return;
                SmartRow row = table[0];
                createdBy = row["created_by"].GetInt32Safe();
                modifiedBy = row["modified_by"].GetInt32Safe();
                createTimestamp = row["create_timestamp"].IsNull ? DateTime.MinValue : row["create_timestamp"].GetDateTime();
                modifyTimestamp = row["modify_timestamp"].IsNull ? DateTime.MinValue : row["modify_timestamp"].GetDateTime();
            }
        }
    }

    /// <summary>A payer's medication list.</summary>
    public class MedicationPayerDbHelper : TypedMedicationListDbHelper
    {
        private static readonly MedicationPayerDbHelper s_instance = new MedicationPayerDbHelper();
        public static MedicationPayerDbHelper Instance { get { return s_instance; } }
        protected override string ListType { get { return "PAYER"; } }

        public void WriteToDatabase(Guid payerId, List<MedSearchData> meds, int userId) { Write(payerId.ToString().ToUpper(), meds, userId); }
        public List<MedSearchData> GetMedSearchDataForPayer(Guid payerId) { return Read(payerId.ToString().ToUpper()); }
        public void GetWhoWhen(Guid payerId, out int createdBy, out int modifiedBy, out DateTime createTimestamp, out DateTime modifyTimestamp)
        {
            WhoWhen(payerId.ToString().ToUpper(), out createdBy, out modifiedBy, out createTimestamp, out modifyTimestamp);
        }
    }

    /// <summary>A practice interface's medication list.</summary>
    public class MedicationPracticeInterfaceDbHelper : TypedMedicationListDbHelper
    {
        private static readonly MedicationPracticeInterfaceDbHelper s_instance = new MedicationPracticeInterfaceDbHelper();
        public static MedicationPracticeInterfaceDbHelper Instance { get { return s_instance; } }
        protected override string ListType { get { return "PRACTICE"; } }

        public void WriteToDatabase(string practiceId, List<MedSearchData> meds, int userId) { Write(practiceId, meds, userId); }
        public List<MedSearchData> GetMedListForPractice(string practiceId) { return Read(practiceId); }
        public void GetWhoWhen(string practiceId, out int createdBy, out int modifiedBy, out DateTime createTimestamp, out DateTime modifyTimestamp)
        {
            WhoWhen(practiceId, out createdBy, out modifiedBy, out createTimestamp, out modifyTimestamp);
        }
    }

    /// <summary>A problem's (ICD-9 code's) medication list.</summary>
    public class MedicationProblemDbHelper : TypedMedicationListDbHelper
    {
        private static readonly MedicationProblemDbHelper s_instance = new MedicationProblemDbHelper();
        public static MedicationProblemDbHelper Instance { get { return s_instance; } }
        protected override string ListType { get { return "PROBLEM"; } }

        public void WriteToDatabase(string icd9Code, List<MedSearchData> meds, int userId) { Write(icd9Code, meds, userId); }
        public List<MedSearchData> GetMedListForIcd9Code(string icd9Code) { return Read(icd9Code); }
        public void GetWhoWhen(string icd9Code, out int createdBy, out int modifiedBy, out DateTime createTimestamp, out DateTime modifyTimestamp)
        {
            WhoWhen(icd9Code, out createdBy, out modifiedBy, out createTimestamp, out modifyTimestamp);
        }
    }

    /// <summary>A practice with its address.</summary>
    public class Practice
    {
        public string PracticeId { get; set; }
        public string PracticeName { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
    }

    /// <summary>Practices a user belongs to (through the user's security groups).</summary>
    public class PracticeDbHelper
    {
        private static readonly PracticeDbHelper s_instance = new PracticeDbHelper();
        public static PracticeDbHelper Instance { get { return s_instance; } }

        /// <summary>The practices of the user's security groups whose name starts with the text (any name when it is empty), by name.</summary>
        public List<Practice> GetPracticesForUser(int userId, string searchText)
        {
            List<Practice> list = new List<Practice>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT DISTINCT p.practice_id, p.practice_name, p.address_line_1, p.address_line_2, p.city, p.state, p.zip "
                + "FROM practice p JOIN security_groups g ON g.practice_id = p.practice_id JOIN user_group_xref x ON x.group_id = g.group_id "
                + "WHERE x.user_id = @user_id AND COALESCE(p.delete_ind, 'N') = 'N' AND UPPER(p.practice_name) LIKE @name ORDER BY p.practice_name", client,
                new SmartParam("@user_id", userId), new SmartParam("@name", (searchText ?? string.Empty).Trim().ToUpper() + "%")))
            {
                foreach (SmartRow row in table)
                {
                    list.Add(new Practice
                    {
                        PracticeId = row["practice_id"].GetString(),
                        PracticeName = row["practice_name"].GetString(),
                        Address1 = row["address_line_1"].GetString(),
                        Address2 = row["address_line_2"].GetString(),
                        City = row["city"].GetString(),
                        State = row["state"].GetString(),
                        Zip = row["zip"].GetString()
                    });
                }
            }
            return list;
        }
    }

    /// <summary>An ICD-9 code and its description.</summary>
    public class Icd9Code
    {
        public string Icd9CmCodeId { get; set; }
        public string Description { get; set; }
    }

    /// <summary>ICD-9 codes of the code master (icd_code_mstr, code system 09).</summary>
    public class ICD_DbHelper
    {
        private static readonly ICD_DbHelper s_instance = new ICD_DbHelper();
        public static ICD_DbHelper Instance { get { return s_instance; } }

        /// <summary>The ICD-9 codes whose code or description starts with the text, by code.</summary>
        public List<Icd9Code> GetIcd9Codes(string searchText)
        {
            List<Icd9Code> list = new List<Icd9Code>();
            string text = (searchText ?? string.Empty).Trim().ToUpper() + "%";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT DISTINCT icd_code, description FROM icd_code_mstr WHERE code_system = '09' "
                + "AND (UPPER(icd_code) LIKE @text OR UPPER(description) LIKE @text) ORDER BY icd_code", client, new SmartParam("@text", text)))
            {
                foreach (SmartRow row in table)
                    list.Add(new Icd9Code { Icd9CmCodeId = row["icd_code"].GetString(), Description = row["description"].GetString() });
            }
            return list;
        }
    }
}
