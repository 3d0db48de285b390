using System;
using GalraNo.Contract.EHR.ProviderApprovalQueue;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>
    /// What the chart items (documents, images, notes, patient reports) share: their patient, encounter, practice,
    /// approval-queue sign-off status and who made and changed them when.
    /// </summary>
    public class ChartItemData
    {
        public Guid Id { get; set; }
        public string PersonId { get; set; }
        public string EncId { get; set; }
        public DateTime? EncTimestamp { get; set; }
        public int EncTimestampTimeZone { get; set; }
        public SignOffStatus PAQSignOffStatus { get; set; }
        public string PracticeId { get; set; }
        public string PracticeName { get; set; }
        public int CreatedBy { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public int CreateTimestampTimeZone { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int ModifyTimestampTimeZone { get; set; }

        /// <summary>
        /// Reads the item of that id from its table (idColumn the key; columns the item's own columns, aliased i.),
        /// with its encounter's time and its practice's name; null when there is none.
        /// </summary>
        internal static T Read<T>(string table, string idColumn, string columns, Guid id, Action<T, SmartDataReader> fill) where T : ChartItemData, new()
        {
            string sql = "SELECT i." + idColumn + " AS item_id, i.person_id, i.enc_id, e.enc_timestamp, e.enc_timestamp_tz, i.signoff_status, "
                + "i.practice_id, pr.practice_name, i.created_by, i.create_timestamp, i.create_timestamp_tz, i.modified_by, i.modify_timestamp, "
                + "i.modify_timestamp_tz, " + columns + " FROM " + table + " i "
                + "LEFT OUTER JOIN patient_encounter e ON e.enc_id = i.enc_id AND e.practice_id = i.practice_id "
                + "LEFT OUTER JOIN practice pr ON pr.enterprise_id = i.enterprise_id AND pr.practice_id = i.practice_id "
                + "WHERE i." + idColumn + " = @id";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataReader reader = new SmartDataReader(sql, client, new SmartParam("@id", id.ToString())))
            {
                if (!reader.Read())
                    return null;
                T item = new T();
                item.Id = reader["item_id"].GetSysGuid();
                item.PersonId = reader["person_id"].ToString();
                item.EncId = reader["enc_id"].ToString();
                item.EncTimestamp = reader["enc_timestamp"].GetNullableDateTimeSafe();
                item.EncTimestampTimeZone = reader["enc_timestamp_tz"].GetInt32Safe();
                item.PAQSignOffStatus = reader["signoff_status"].ToString().ToSignOffStatus();
                item.PracticeId = reader["practice_id"].ToString();
                item.PracticeName = reader["practice_name"].ToString();
                item.CreatedBy = reader["created_by"].GetInt32Safe();
                item.CreateTimestamp = reader["create_timestamp"].GetDateTimeSafe();
                item.CreateTimestampTimeZone = reader["create_timestamp_tz"].GetInt32Safe();
                item.ModifiedBy = reader["modified_by"].GetInt32Safe();
                item.ModifyTimestamp = reader["modify_timestamp"].GetDateTimeSafe();
                item.ModifyTimestampTimeZone = reader["modify_timestamp_tz"].GetInt32Safe();
                fill(item, reader);
                return item;
            }
        }
    }

    /// <summary>A document of the chart (patient_documents).</summary>
    public class DocumentData : ChartItemData
    {
        public string DocumentFile { get; set; }
        public string DocumentDescription { get; set; }
        public string FileFormat { get; set; }
        public string ApplicationCreatedBy { get; set; }
    }

    public class DocumentDataDbHelper
    {
        public DocumentData GetDocument(Guid documentId)
        {
            return ChartItemData.Read<DocumentData>("patient_documents", "document_id", "i.document_file, i.document_desc, i.file_format, i.app_created_by", documentId,
                (d, r) => { d.DocumentFile = r["document_file"].ToString(); d.DocumentDescription = r["document_desc"].ToString();
                            d.FileFormat = r["file_format"].ToString(); d.ApplicationCreatedBy = r["app_created_by"].ToString(); });
        }
    }

    /// <summary>An image of the chart (patient_images).</summary>
    public class ImageData : ChartItemData
    {
        public string ImageFile { get; set; }
        public string ImageDescription { get; set; }
    }

    public class ImageDataDbHelper
    {
        public ImageData GetImage(Guid imageId)
        {
            return ChartItemData.Read<ImageData>("patient_images", "image_id", "i.image_file, i.image_desc", imageId,
                (d, r) => { d.ImageFile = r["image_file"].ToString(); d.ImageDescription = r["image_desc"].ToString(); });
        }
    }

    /// <summary>A note of the chart (patient_notes), kept for a field of a template table.</summary>
    public class NoteData : ChartItemData
    {
        public string TableName { get; set; }
        public string FieldName { get; set; }
    }

    public class NoteDataDbHelper
    {
        public NoteData GetNote(Guid noteId)
        {
            return ChartItemData.Read<NoteData>("patient_notes", "note_id", "i.table_name, i.field_name", noteId,
                (d, r) => { d.TableName = r["table_name"].ToString(); d.FieldName = r["field_name"].ToString(); });
        }
    }

    /// <summary>A report from outside the practice filed in the chart (patient_reports).</summary>
    public class PatientReportData : ChartItemData
    {
        public string ReportName { get; set; }
        public string ReportFile { get; set; }
        public string ReportDescription { get; set; }
    }

    public class PatientReportDataDbHelper
    {
        public PatientReportData GetPatientReport(Guid reportId)
        {
            return ChartItemData.Read<PatientReportData>("patient_reports", "report_id", "i.report_name, i.report_file, i.report_desc", reportId,
                (d, r) => { d.ReportName = r["report_name"].ToString(); d.ReportFile = r["report_file"].ToString(); d.ReportDescription = r["report_desc"].ToString(); });
        }
    }

    /// <summary>A person's name, demographics and contact details (person).</summary>
    public class PersonData
    {
        public string PersonId { get; set; }
        public string LastName { get; set; }
        public string FirstName { get; set; }
        public string MiddleName { get; set; }
        public string Prefix { get; set; }
        public string Suffix { get; set; }
        public string NickName { get; set; }
        public string PersonNumber { get; set; }
        /// <summary>The birth date as yyyyMMdd.</summary>
        public string DateOfBirth { get; set; }
        public string Sex { get; set; }
        public string Language { get; set; }
        public bool IsDeceased { get; set; }
        public string AddressLine1 { get; set; }
        public string AddressLine2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
        public string HomePhone { get; set; }
        public string DayPhone { get; set; }
        public string AltPhone { get; set; }
        public string SecHomePhone { get; set; }
        public string CellPhone { get; set; }
        public string EmailAddress { get; set; }
        /// <summary>The order in which the person wants to be contacted, a letter a way (H home, D day, A alternate, S second home, C cell, E e-mail...).</summary>
        public string ContactSequence { get; set; }
        public string ImageId { get; set; }
        public Guid? PrimaryCareProviderId { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        /// <summary>The time zone reference of ModifyTimestamp.</summary>
        public int ModifyTimestampTimeZone { get; set; }
    }

    public static class PersonDataHelper
    {
        /// <summary>The person of that id, or null.</summary>
        public static PersonData SearchByPersonId(string personId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataReader reader = new SmartDataReader("SELECT person_id, last_name, first_name, middle_name, prefix, suffix, nickname, person_nbr, "
                + "date_of_birth, sex, language, expired_ind, address_line_1, address_line_2, city, state, zip, home_phone, day_phone, alt_phone, "
                + "sec_home_phone, cell_phone, email_address, contact_sequence, image_id, primarycare_prov_id, modify_timestamp, modify_timestamp_tz "
                + "FROM person WHERE person_id = @person_id",
                client, new SmartParam("@person_id", personId)))
            {
                if (!reader.Read())
                    return null;
                Guid pcp;
                return new PersonData
                {
                    PersonId = reader["person_id"].ToString(),
                    LastName = reader["last_name"].ToString(),
                    FirstName = reader["first_name"].ToString(),
                    MiddleName = reader["middle_name"].ToString(),
                    Prefix = reader["prefix"].ToString(),
                    Suffix = reader["suffix"].ToString(),
                    NickName = reader["nickname"].ToString(),
                    PersonNumber = reader["person_nbr"].ToString(),
                    DateOfBirth = reader["date_of_birth"].ToString(),
                    Sex = reader["sex"].ToString(),
                    Language = reader["language"].ToString(),
                    IsDeceased = reader["expired_ind"].ToString() == "Y",
                    AddressLine1 = reader["address_line_1"].ToString(),
                    AddressLine2 = reader["address_line_2"].ToString(),
                    City = reader["city"].ToString(),
                    State = reader["state"].ToString(),
                    Zip = reader["zip"].ToString(),
                    HomePhone = reader["home_phone"].ToString(),
                    DayPhone = reader["day_phone"].ToString(),
                    AltPhone = reader["alt_phone"].ToString(),
                    SecHomePhone = reader["sec_home_phone"].ToString(),
                    CellPhone = reader["cell_phone"].ToString(),
                    EmailAddress = reader["email_address"].ToString(),
                    ContactSequence = reader["contact_sequence"].ToString(),
                    ImageId = reader["image_id"].ToString(),
                    PrimaryCareProviderId = Guid.TryParse(reader["primarycare_prov_id"].ToString(), out pcp) ? pcp : (Guid?)null,
                    ModifyTimestamp = reader["modify_timestamp"].IsNull ? DateTime.MinValue : reader["modify_timestamp"].GetDateTime(),
                    ModifyTimestampTimeZone = reader["modify_timestamp_tz"].IsNull ? 0 : reader["modify_timestamp_tz"].GetInt32()
                };
            }
        }
    }
}
