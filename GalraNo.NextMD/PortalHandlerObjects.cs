using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;

// Business objects and data layers of the portal's message handlers (138): enrolment, password reset,
// templates, statements, questionnaires, medications and pharmacies, recalls, merges and export audit;
// written from the handlers that call them, with only the members they call.

namespace GalraNo.GaldaRel.Data
{
    /// <summary>Base of the handlers' data layers: connects to the session's database.</summary>
    public abstract class PortalHandlerDataLayer : GalraNo.GaldaRel.Data.ZENDAVODataLayerBase
    {
        protected PortalHandlerDataLayer(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState)
        { }
    }

    public class AccountPatientSettingData : PortalHandlerDataLayer
    {
        public AccountPatientSettingData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState) { }
    }

    public class ApptInstructionData : PortalHandlerDataLayer
    {
        public ApptInstructionData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState) { }
    }

    public class CertificateData : PortalHandlerDataLayer
    {
        public CertificateData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState) { }
    }

    public class PatientRecallData : PortalHandlerDataLayer
    {
        public PatientRecallData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState) { }

        /// <summary>Records when the patient read the recall letter (table nx_patient_recall).</summary>
        public void MarkRead(GalraNo.GaldaRel.Contracts.PatientRecallRead read)
        {
            using (ClientDatabaseConnection cdb = Connect())
                cdb.ExecuteNonQuery("UPDATE nx_patient_recall SET read_timestamp = @read_timestamp WHERE row_id = @row_id",
                    new SmartParam("@read_timestamp", read.ReadWhen ?? DateTime.Now), new SmartParam("@row_id", read.RecallId));
        }
    }

    public class PracticeWebTextData : PortalHandlerDataLayer
    {
        public PracticeWebTextData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState) { }
    }

    public partial class RoutingNodeData : PortalHandlerDataLayer
    {
        public RoutingNodeData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState) { }
    }

    public class ICSImageData : PortalHandlerDataLayer
    {
        public ICSImageData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState) { }
    }
}

namespace GalraNo.GaldaRel.Contracts
{
    /// <summary>The patient read a recall letter.</summary>
    [Serializable]
    public class PatientRecallRead
    {
        public string RecallId { get; set; }

        public DateTime? ReadWhen { get; set; }
    }
}

namespace GalraNo.GaldaRel.Practice
{
    using GalraNo.GaldaRel.Guardian;
    using GalraNo.NextMD.Practice;

    /// <summary>
    /// An enrolment sent between the practice and the portal for a patient (table nx_enrollment): the
    /// patient, the portal practice, and where it stands.
    /// </summary>
    [Serializable]
    public class GaldaRelEnrollmentBase : NGWebObject
    {
        public GaldaRelEnrollmentBase()
        {
            NxPracticeId = string.Empty;
            Patient = new GaldaRelPatient();
        }

        public string NxPracticeId { get; set; }

        public GaldaRelPatient Patient { get; set; }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_enrollment WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_enrollment (row_id, nx_practice_id, person_id, status, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @nx_practice_id, @person_id, @status, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_enrollment SET nx_practice_id = @nx_practice_id, person_id = @person_id, status = @status, delete_ind = @delete_ind, " +
                "modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        /// <summary>Where the enrolment stands (0 waiting, 1 completed, -1 failed).</summary>
        public int Status { get; set; }

        public string StatusMessage { get; set; }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId));
            parms.Add(new SmartParam("@person_id", Patient == null ? string.Empty : Patient.PersonId));
            parms.Add(new SmartParam("@status", Status));
            return parms.ToArray();
        }
    }

    /// <summary>The first step of an enrolment: the enrolment code sent to the patient.</summary>
    [Serializable]
    public class GaldaRelEnrollmentPhase1 : GaldaRelEnrollmentBase
    {
        /// <summary>How many days the enrolment code is good for.</summary>
        public int EnrollmentCodeExpiresInDays { get; set; }
    }

    /// <summary>The last step of an enrolment: the patient finished it on the portal.</summary>
    [Serializable]
    public class GaldaRelEnrollmentPhase2 : GaldaRelEnrollmentBase
    {
    }

    /// <summary>An enrolment the practice makes for the patient with a generated user name and password.</summary>
    [Serializable]
    public class GaldaRelAutoEnrollment : GaldaRelEnrollmentBase
    {
        /// <summary>Whether the patient is told the login by e-mail.</summary>
        public bool SendEmail { get; set; }

        /// <summary>Makes the patient's portal profile (table profile) where there is none.</summary>
        public void CreateProfile(ClientDatabaseConnection cdb)
        {
            if (cdb.ExecuteScalar("SELECT COUNT(*) FROM profile WHERE person_id = @person_id", new SmartParam("@person_id", Patient.PersonId)) == 0)
                cdb.ExecuteNonQuery("INSERT INTO profile (person_id, account_locked_ind) VALUES (@person_id, 'N')", new SmartParam("@person_id", Patient.PersonId));
        }

        /// <summary>Marks the enrolment completed.</summary>
        public void Complete(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            Status = 1;
            Save(cdb, currentUser);
        }

        /// <summary>Records the outcome of the enrolment (1 done, -1 failed) and its message.</summary>
        public void UpdateEnrollRecord(ClientDatabaseConnection cdb, int status, string message, NGWebObject currentUser)
        {
            Status = status;
            StatusMessage = message;
            Save(cdb, currentUser);
        }
    }

    /// <summary>The portal's answer to a patient's own enrolment request.</summary>
    [Serializable]
    public class GaldaRelPatientDrivenEnrollResult : NGWebObject
    {
        public string NxPracticeId { get; set; }

        /// <summary>The person the request was matched to at the practice.</summary>
        public string PersonId { get; set; }

        /// <summary>The id the portal gave the requesting person before the match.</summary>
        public string TempPersonId { get; set; }

        public bool IsEnrollmentAccepted { get; set; }

        public GaldaRelPatient Patient { get; set; }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_enrollment_result WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_enrollment_result (row_id, nx_practice_id, person_id, temp_person_id, accepted_ind, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @nx_practice_id, @person_id, @temp_person_id, @accepted_ind, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_enrollment_result SET nx_practice_id = @nx_practice_id, person_id = @person_id, temp_person_id = @temp_person_id, accepted_ind = @accepted_ind, " +
                "delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId ?? string.Empty));
            parms.Add(new SmartParam("@person_id", PersonId ?? string.Empty));
            parms.Add(new SmartParam("@temp_person_id", TempPersonId ?? string.Empty));
            parms.Add(new SmartParam("@accepted_ind", IsEnrollmentAccepted ? "Y" : "N"));
            return parms.ToArray();
        }
    }

    /// <summary>A password reset the patient asked for: the link that lets the patient set a new one.</summary>
    [Serializable]
    public class GaldaRelPasswordReset : NGWebObject
    {
        /// <summary>The account (portal patient) id.</summary>
        public string NxPatientId { get; set; }

        public string TempResetPasswordURL { get; set; }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_password_reset WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_password_reset (row_id, nx_patient_id, temp_reset_password_url, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @nx_patient_id, @temp_reset_password_url, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_password_reset SET nx_patient_id = @nx_patient_id, temp_reset_password_url = @temp_reset_password_url, delete_ind = @delete_ind, " +
                "modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_patient_id", NxPatientId ?? string.Empty));
            parms.Add(new SmartParam("@temp_reset_password_url", TempResetPasswordURL ?? string.Empty));
            return parms.ToArray();
        }
    }

    [Serializable] public class LanteToProvider : NGWebObject { }
    [Serializable]
    public partial class GaldaRelTemplateSetMember : GalraNo.GaldaRel.Core.NGWebRowObject
    {
        public GaldaRelTemplateSetMember()
        { }

        public GaldaRelTemplateSetMember(IDataReader reader)
            : base(reader)
        { }

        /// <summary>The EHR template (form) the member is.</summary>
        public string EMRTemplateId { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "EMR_TEMPLATE_ID":
                    EMRTemplateId = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "MEMBER_ORDER":
                    Order = Convert.ToInt32(ExtractField(reader, index) ?? 0);
                    return true;
            }
            return base.SetValue(index, ref reader);
        }

        /// <summary>Stored in nx_template_set_member, which the assignment of a set reads back.</summary>
        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_template_set_member WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_template_set_member (row_id, name, template_set_id, emr_template_id, emr_template_name, member_order, compressed_template_data, " +
                "delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) VALUES (@Id, @Name, @template_set_id, @emr_template_id, @emr_template_name, " +
                "@member_order, @compressed_template_data, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_template_set_member SET name = @Name, template_set_id = @template_set_id, emr_template_id = @emr_template_id, emr_template_name = @emr_template_name, " +
                "member_order = @member_order, compressed_template_data = @compressed_template_data, delete_ind = @delete_ind, modified_by = @modified_by, " +
                "modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@template_set_id", TemplateSetId));
            parms.Add(new SmartParam("@emr_template_id", EMRTemplateId));
            parms.Add(new SmartParam("@emr_template_name", EMRTemplateName));
            parms.Add(new SmartParam("@member_order", Order));
            parms.Add(new SmartParam("@compressed_template_data", CompressedTemplateData));
            return parms.ToArray();
        }
    }

    /// <summary>A patient's copy of a template: its data and state.</summary>
    [Serializable]
    public partial class GaldaRelPatientTemplateData : GalraNo.GaldaRel.Core.NGWebRowObject
    {
        public GaldaRelPatientTemplateData()
        { }

        /// <summary>A member's form for an assignment, with its data.</summary>
        public GaldaRelPatientTemplateData(string memberId, string assignmentId, string data)
        {
            MemberId = memberId;
            AssignmentId = assignmentId;
            Data = data;
        }

        public string MemberId { get; set; }

        public string AssignmentId { get; set; }

        public string NXPatientID { get; set; }

        public string Data { get; set; }

        public GaldaRelTemplateState CurrentState { get; set; }

        /// <summary>Stored in nx_patient_template_data, which the import screen reads back by assignment.</summary>
        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_patient_template_data WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_patient_template_data (row_id, name, member_id, assignment_id, nx_patient_id, data, current_state, import_date, " +
                "delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) VALUES (@Id, @Name, @member_id, @assignment_id, @nx_patient_id, @data, " +
                "@current_state, @import_date, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_patient_template_data SET name = @Name, member_id = @member_id, assignment_id = @assignment_id, nx_patient_id = @nx_patient_id, data = @data, " +
                "current_state = @current_state, import_date = @import_date, delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp " +
                "WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@member_id", MemberId));
            parms.Add(new SmartParam("@assignment_id", AssignmentId));
            parms.Add(new SmartParam("@nx_patient_id", NXPatientID));
            parms.Add(new SmartParam("@data", Data));
            parms.Add(new SmartParam("@current_state", (int)CurrentState));
            parms.Add(new SmartParam("@import_date", ImportDate));
            return parms.ToArray();
        }
    }
    [Serializable] public class PatientPreferredPharmacy : NGWebObject { }
}

namespace GalraNo.GaldaRel.Communications
{
    /// <summary>A recipient of a message sent to many patients (table nx_bulk_email_recipient).</summary>
    [Serializable]
    public class GaldaRelBulkEmailRecipients : NGWebObject
    {
        public string CommId { get; set; }

        public string ReportId { get; set; }

        public string PersonId { get; set; }

        public string NxPracticeId { get; set; }

        public string PracticeId { get; set; }

        public string EnterpriseId { get; set; }

        public bool HasReadMessage { get; set; }

        public DateTime LastMessageTimestamp { get; set; }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_bulk_email_recipient WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_bulk_email_recipient (row_id, comm_id, report_id, person_id, nx_practice_id, read_ind, last_message_timestamp, create_timestamp) " +
                "VALUES (@Id, @comm_id, @report_id, @person_id, @nx_practice_id, @read_ind, @last_message_timestamp, @create_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_bulk_email_recipient SET read_ind = @read_ind, last_message_timestamp = @last_message_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@comm_id", CommId ?? string.Empty));
            parms.Add(new SmartParam("@report_id", ReportId ?? string.Empty));
            parms.Add(new SmartParam("@person_id", PersonId ?? string.Empty));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId ?? string.Empty));
            parms.Add(new SmartParam("@read_ind", HasReadMessage ? "Y" : "N"));
            parms.Add(new SmartParam("@last_message_timestamp", LastMessageTimestamp));
            return parms.ToArray();
        }
    }

    /// <summary>A questionnaire or form assigned through a portal message (its attachment).</summary>
    [Serializable]
    public class GaldaRelCommAssignment : NGWebObject
    {
        public GaldaRelCommAssignment()
        { }

        /// <summary>The assignment a mail's attachment makes for a patient.</summary>
        public GaldaRelCommAssignment(GaldaRelCommAttachment attachment, string patientId)
        {
            CommunicationId = attachment.CommunicationId;
            AttachmentId = attachment.AttachmentId;
            AttachmentType = attachment.AttachmentType;
            PatientId = patientId;
        }

        public string CommunicationId { get; set; }

        public string AttachmentId { get; set; }

        public GaldaRelCommAttachmentType AttachmentType { get; set; }

        public string PatientId { get; set; }

        /// <summary>The questionnaire state the assignment made.</summary>
        public string AssignmentId { get; set; }

        /// <summary>Adds the assignment (table nx_comm_assignment); its caller counts the existing ones first.</summary>
        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_comm_assignment (communication_id, patient_id, attachment_id) VALUES (@communication_id, @patient_id, @attachment_id)";
        }

        protected override SmartParam[] SQLInsertValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return new SmartParam[] { new SmartParam("@communication_id", CommunicationId ?? string.Empty),
                new SmartParam("@patient_id", PatientId ?? string.Empty), new SmartParam("@attachment_id", AttachmentId ?? string.Empty) };
        }
    }

    [Serializable] public partial class MsgRoutingExport : NGWebObject { }
}

namespace GalraNo.GaldaRel.Statements
{
    /// <summary>A payment a patient made on the portal for a statement.</summary>
    [Serializable]
    public class NGWebStatementPayment : NGWebObject
    {
        public string NxPracticeId { get; set; }

        public string PersonId { get; set; }

        /// <summary>The practice-management account paid; empty for an unsolicited statement.</summary>
        public string AccountId { get; set; }

        public string ConfirmationCode { get; set; }

        public string PaymentMethod { get; set; }

        public string LastFourDigit { get; set; }

        public string Amount { get; set; }

        /// <summary>The payment as an HL7-style text line, for the log.</summary>
        public string ToHL7()
        {
            return string.Join("|", new string[] { "PAY", NxPracticeId, PersonId, AccountId, ConfirmationCode, PaymentMethod, LastFourDigit, Amount });
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_statement_payment WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_statement_payment (row_id, nx_practice_id, person_id, account_id, confirmation_code, payment_method, last_four_digit, amount, " +
                "delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @nx_practice_id, @person_id, @account_id, @confirmation_code, @payment_method, @last_four_digit, @amount, " +
                "@delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_statement_payment SET nx_practice_id = @nx_practice_id, person_id = @person_id, account_id = @account_id, confirmation_code = @confirmation_code, " +
                "payment_method = @payment_method, last_four_digit = @last_four_digit, amount = @amount, delete_ind = @delete_ind, " +
                "modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId ?? string.Empty));
            parms.Add(new SmartParam("@person_id", PersonId ?? string.Empty));
            parms.Add(new SmartParam("@account_id", AccountId ?? string.Empty));
            parms.Add(new SmartParam("@confirmation_code", ConfirmationCode ?? string.Empty));
            parms.Add(new SmartParam("@payment_method", PaymentMethod ?? string.Empty));
            parms.Add(new SmartParam("@last_four_digit", LastFourDigit ?? string.Empty));
            parms.Add(new SmartParam("@amount", Amount ?? string.Empty));
            return parms.ToArray();
        }
    }

    /// <summary>A practice's card-payment provider settings.</summary>
    [Serializable]
    public partial class NGWebPaymentProviderConfig : NGWebObject
    {
        public string NXPracticeId { get; set; }

        public string MerchantAccountNumber { get; set; }
    }
}

namespace GalraNo.GaldaRel.InstantMedicalHistory
{
    /// <summary>Where a questionnaire sent to a patient stands.</summary>
    [Serializable]
    public class NGWebQuestionnaireState : NGWebObject
    {
        public string NXPatientID { get; set; }

        public string NXPracticeID { get; set; }

        public string PracticeID { get; set; }

        public string ProviderId { get; set; }

        public string LocationId { get; set; }

        /// <summary>The complaint (form) the questionnaire is for.</summary>
        public string Complaint { get; set; }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_questionnaire_state WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_questionnaire_state (row_id, nx_patient_id, nx_practice_id, practice_id, provider_id, location_id, complaint, " +
                "delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @nx_patient_id, @nx_practice_id, @practice_id, @provider_id, @location_id, @complaint, " +
                "@delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_questionnaire_state SET nx_patient_id = @nx_patient_id, nx_practice_id = @nx_practice_id, practice_id = @practice_id, provider_id = @provider_id, " +
                "location_id = @location_id, complaint = @complaint, delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_patient_id", NXPatientID ?? string.Empty));
            parms.Add(new SmartParam("@nx_practice_id", NXPracticeID ?? string.Empty));
            parms.Add(new SmartParam("@practice_id", PracticeID ?? string.Empty));
            parms.Add(new SmartParam("@provider_id", ProviderId ?? string.Empty));
            parms.Add(new SmartParam("@location_id", LocationId ?? string.Empty));
            parms.Add(new SmartParam("@complaint", Complaint ?? string.Empty));
            return parms.ToArray();
        }
    }

}

namespace GalraNo.GaldaRel.Medications
{
    /// <summary>
    /// A pharmacy the patient gave on the portal (PATPHARM), kept with the site's pharmacies (table
    /// pharmacy_definition), where a renewal request's alternate pharmacy id finds it with its address and phones.
    /// </summary>
    [Serializable]
    public class PatientAlternatePharmacy : GalraNo.GaldaRel.Practice.PharmacyDefinition
    {
        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO pharmacy_definition (row_id, name, nx_practice_id, address_line1, city, state, zip, phone, alternate_phone, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @nx_practice_id, @address_line1, @city, @state, @zip, @phone, @alternate_phone, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE pharmacy_definition SET name = @Name, nx_practice_id = @nx_practice_id, address_line1 = @address_line1, city = @city, state = @state, zip = @zip, " +
                "phone = @phone, alternate_phone = @alternate_phone, delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@address_line1", AddressLine1 ?? string.Empty));
            parms.Add(new SmartParam("@city", City ?? string.Empty));
            parms.Add(new SmartParam("@state", State ?? string.Empty));
            parms.Add(new SmartParam("@zip", Zip ?? string.Empty));
            parms.Add(new SmartParam("@phone", Phone ?? string.Empty));
            parms.Add(new SmartParam("@alternate_phone", AlternatePhone ?? string.Empty));
            return parms.ToArray();
        }
    }
}

namespace GalraNo.GaldaRel.Data
{
    /// <summary>An audit log type of the portal (table nx_audit_log_type).</summary>
    [Serializable]
    public class AuditMessageType : NGWebObject
    {
        public AuditMessageType()
        { }

        public AuditMessageType(IDataReader reader)
            : base(reader)
        { }

        public string Description { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            if (reader.GetName(index).Trim().ToUpper() == "DESCRIPTION")
            {
                Description = Convert.ToString(ExtractField(reader, index));
                return true;
            }
            return base.SetValue(index, ref reader);
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_audit_log_type WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_audit_log_type (row_id, description, delete_ind, modify_timestamp) VALUES (@Id, @description, @delete_ind, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_audit_log_type SET description = @description, delete_ind = @delete_ind, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@description", Description ?? string.Empty));
            return parms.ToArray();
        }
    }

    /// <summary>The portal's audit log types.</summary>
    [Serializable]
    public class AuditMessageTypesCollection : NGWebArrayList<AuditMessageType>, IDisposable
    {
        public AuditMessageTypesCollection()
        { }

        public AuditMessageTypesCollection(ClientDatabaseConnection cdb)
            : base(cdb, "SELECT * FROM nx_audit_log_type ORDER BY description")
        { }

        public void Dispose()
        {
            Clear();
        }
    }
}

namespace GalraNo.GaldaRel.Statements
{
    /// <summary>A card-payment provider of a practice (table nx_payment_provider).</summary>
    [Serializable]
    public partial class NGWebPaymentProvider : NGWebObject
    {
        public NGWebPaymentProvider()
        { }

        public NGWebPaymentProvider(IDataReader reader)
            : base(reader)
        { }

        public string NxPracticeId { get; set; }

        public string MerchantAccountNumber { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "NX_PRACTICE_ID": NxPracticeId = Convert.ToString(ExtractField(reader, index)); return true;
                case "MERCHANT_ACCOUNT_NUMBER": MerchantAccountNumber = Convert.ToString(ExtractField(reader, index)); return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_payment_provider WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_payment_provider (row_id, nx_practice_id, merchant_account_number, delete_ind, modify_timestamp) " +
                "VALUES (@Id, @nx_practice_id, @merchant_account_number, @delete_ind, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_payment_provider SET nx_practice_id = @nx_practice_id, merchant_account_number = @merchant_account_number, " +
                "delete_ind = @delete_ind, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId ?? string.Empty));
            parms.Add(new SmartParam("@merchant_account_number", MerchantAccountNumber ?? string.Empty));
            return parms.ToArray();
        }
    }

    /// <summary>The practices' card-payment providers, deleted ones too where asked.</summary>
    [Serializable]
    public partial class NGWebPayementProviderCollection : NGWebArrayList<NGWebPaymentProvider>, IDisposable
    {
        public NGWebPayementProviderCollection()
        { }

        public NGWebPayementProviderCollection(ClientDatabaseConnection cdb, bool includeDeleted)
            : base(cdb, "SELECT * FROM nx_payment_provider" + (includeDeleted ? string.Empty : " WHERE delete_ind = 'N'"))
        { }

        public void Dispose()
        {
            Clear();
        }
    }
}

namespace GalraNo.GaldaRel.Guardian
{
    /// <summary>A practice an account is enrolled at (its grants).</summary>
    [Serializable]
    public class NGWebAccountPractice : NGWebObject
    {
        public NGWebAccountPractice()
        { }

        public NGWebAccountPractice(IDataReader reader)
            : base(reader)
        { }

        public string NxPracticeId { get; set; }

        /// <summary>The practice (NxPracticeId) under its other name.</summary>
        public string NxPracticeID
        {
            get { return NxPracticeId; }
            set { NxPracticeId = value; }
        }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            if (reader.GetName(index).Trim().ToUpper() == "NX_PRACTICE_ID")
            {
                NxPracticeId = Convert.ToString(ExtractField(reader, index));
                return true;
            }
            return base.SetValue(index, ref reader);
        }
    }

    /// <summary>The practices an account holds grants at, deleted grants too where asked.</summary>
    [Serializable]
    public class NGWebAccountPracticeCollection : NGWebArrayList<NGWebAccountPractice>
    {
        public NGWebAccountPracticeCollection()
        { }

        public NGWebAccountPracticeCollection(ClientDatabaseConnection cdb, string accountId)
            : this(cdb, accountId, false)
        { }

        public NGWebAccountPracticeCollection(ClientDatabaseConnection cdb, string accountId, bool includeDeleted)
            : base(cdb, "SELECT DISTINCT nx_practice_id FROM nx_grant WHERE entity_id = @entity_id" + (includeDeleted ? string.Empty : " AND delete_ind = 'N'"),
                new SmartParam("@entity_id", accountId))
        { }
    }
}

namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>A person's coming appointments, as the portal is sent them.</summary>
    public partial class GaldaRelAppointmentsCollection : List<EPMAppointment>
    {
        /// <summary>
        /// Queues each coming appointment of the person (table nx_appointment) to the portal as an
        /// APT_BOOK message of the appointment's practice.
        /// </summary>
        public void SendAppointments(ClientDatabaseConnection cdb, string personId)
        {
            Clear();
            using (IDataReader reader = cdb.Query("SELECT row_id, nx_practice_id, appt_date, description FROM nx_appointment WHERE person_id = @person_id AND appt_date >= @now ORDER BY appt_date",
                CommandBehavior.Default, new SmartParam("@person_id", personId ?? string.Empty), new SmartParam("@now", DateTime.Now)))
            {
                while (reader.Read())
                    Add(new EPMAppointment
                    {
                        AppointmentId = Convert.ToString(reader.GetValue(0)),
                        NxPracticeId = reader.IsDBNull(1) ? string.Empty : Convert.ToString(reader.GetValue(1)),
                        AppointmentDate = reader.IsDBNull(2) ? (DateTime?)null : Convert.ToDateTime(reader.GetValue(2)),
                        Description = reader.IsDBNull(3) ? string.Empty : Convert.ToString(reader.GetValue(3)),
                        PersonId = personId
                    });
            }
            foreach (EPMAppointment appointment in this)
                GalraNo.GaldaRel.Messages.PortalExport.Export(cdb, appointment, "APT_BOOK", appointment.NxPracticeId, null);
        }
    }
}

namespace GalraNo.GaldaRel.PHR
{
    using GalraNo.GaldaRel.Core;

    /// <summary>
    /// A request for a patient's health record (table phr_request): the practice, the person and the
    /// proxy who asked, the provider, when, and where it stands.
    /// </summary>
    [Serializable]
    public class PHRRequest : NGWebRowObject
    {
        /// <summary>Where a request stands (stored as the number). No source gives values: only uniqueness matters.</summary>
        public enum RequestStatus
        {
            requestPending = 0,
            requestComplete,
            requestFailed,
            Completed,
            CompletedWithNoChanges,
            ContentReceived,
            Error,
            Failed,
            NamesMismatch,
            SentFail
        }

        public PHRRequest() { }
        public PHRRequest(string nxPracticeId, string personId, string proxyId)
        {
            NxPracticeId = nxPracticeId;
            PersonId = personId;
            ProxyId = proxyId;
        }
        public PHRRequest(IDataReader reader) : base(reader) { }
        public string NxPracticeId { get; set; }
        public string PersonId { get; set; }
        public string ProxyId { get; set; }
        public string ProviderID { get; set; }
        /// <summary>The practice-management practice the request was filed at.</summary>
        public string PracticeID { get; set; }
        public DateTime? RequestDate { get; set; }
        public RequestStatus Status { get; set; }

        /// <summary>The person (PersonId) and proxy (ProxyId) under their other names.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public string PersonID { get { return PersonId; } set { PersonId = value; } }

        [System.Xml.Serialization.XmlIgnore]
        public string ProxyID { get { return ProxyId; } set { ProxyId = value; } }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM phr_request WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO phr_request (row_id, nx_practice_id, person_id, proxy_id, provider_id, practice_id, request_date, status, last_error_message, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @nx_practice_id, @person_id, @proxy_id, @provider_id, @practice_id, @request_date, @status, @last_error_message, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE phr_request SET nx_practice_id = @nx_practice_id, person_id = @person_id, proxy_id = @proxy_id, provider_id = @provider_id, " +
                "practice_id = @practice_id, request_date = @request_date, status = @status, last_error_message = @last_error_message, delete_ind = @delete_ind, " +
                "modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId ?? string.Empty));
            parms.Add(new SmartParam("@person_id", PersonId ?? string.Empty));
            parms.Add(new SmartParam("@proxy_id", ProxyId ?? string.Empty));
            parms.Add(new SmartParam("@provider_id", ProviderID ?? string.Empty));
            parms.Add(new SmartParam("@practice_id", PracticeID ?? string.Empty));
            parms.Add(RequestDate.HasValue ? new SmartParam("@request_date", RequestDate.Value) : new SmartParam("@request_date", DBNull.Value));
            parms.Add(new SmartParam("@status", (int)Status));
            parms.Add(new SmartParam("@last_error_message", LastErrorMessage ?? string.Empty));
            return parms.ToArray();
        }

        /// <summary>Sends the request (its status) to the portal (message PHR_REQ).</summary>
        public override bool Export(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return GalraNo.GaldaRel.Messages.PortalExport.Export(cdb, this, "PHR_REQ", NxPracticeId, currentUser);
        }
    }

    /// <summary>The PHR requests of an id, or the one a document answers.</summary>
    [Serializable]
    public class PHRRequestCollection : NGWebArrayList<PHRRequest>
    {
        public PHRRequestCollection()
        { }

        /// <summary>The request the document answers.</summary>
        public PHRRequestCollection(ClientDatabaseConnection cdb, PHRDocument document)
            : base(cdb, "SELECT * FROM phr_request WHERE row_id = @row_id", new SmartParam("@row_id", document.RequestId ?? string.Empty))
        { }

        public static PHRRequestCollection GetSinglePHRRequest(ClientDatabaseConnection cdb, string requestId)
        {
            PHRRequestCollection result = new PHRRequestCollection();
            result.AddRange(new NGWebArrayList<PHRRequest>(cdb, "SELECT * FROM phr_request WHERE row_id = @row_id", new SmartParam("@row_id", requestId ?? string.Empty)));
            return result;
        }
    }
}

namespace GalraNo.GaldaRel.Documents
{
    /// <summary>The document files of a chart item (its document id, table nx_document_file).</summary>
    [Serializable]
    public class GaldaRelDocumentFileCollection : NGWebArrayList<GaldaRelDocumentFile>
    {
        public GaldaRelDocumentFileCollection()
        { }

        public GaldaRelDocumentFileCollection(ClientDatabaseConnection cdb, GalraNo.GaldaRel.Documents.ICSImage image)
            : base(cdb, "SELECT * FROM nx_document_file WHERE external_id = @external_id", new SmartParam("@external_id", image.DocumentId ?? string.Empty))
        { }
    }

    /// <summary>The links of a patient at a practice to a document file (table nx_patient_document).</summary>
    [Serializable]
    public class GaldaRelPatientDocumentCollection : NGWebArrayList<GaldaRelPatientDocument>
    {
        public GaldaRelPatientDocumentCollection()
        { }

        public GaldaRelPatientDocumentCollection(ClientDatabaseConnection cdb, string personId, string nxPracticeId, string documentFileId)
            : base(cdb, "SELECT * FROM nx_patient_document WHERE nx_patient_id = @nx_patient_id AND nx_practice_id = @nx_practice_id AND doc_guid = @doc_guid",
                new SmartParam("@nx_patient_id", personId ?? string.Empty), new SmartParam("@nx_practice_id", nxPracticeId ?? string.Empty),
                new SmartParam("@doc_guid", documentFileId ?? string.Empty))
        { }
    }
}

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>What an item on a patient's portal side board is.</summary>
    public enum GaldaRelPatientDataItemType
    {
        Document = 0,
        CorrectedCCD,
        PHRRequest
    }

    /// <summary>Where a side-board item stands.</summary>
    public enum GaldaRelPatientDataItemStatus
    {
        New = 0,
        Advised,
        Exceptions
    }

    /// <summary>An item on an account's portal side board (table nx_patient_data_item): what it is, the object it points at and its state.</summary>
    [Serializable]
    public class GaldaRelPatientDataItem : NGWebObject
    {
        public GaldaRelPatientDataItem()
        { }

        public GaldaRelPatientDataItem(IDataReader reader)
            : base(reader)
        { }

        /// <summary>A copy of another item.</summary>
        public GaldaRelPatientDataItem(GaldaRelPatientDataItem src)
            : base(src)
        {
            AccountId = src.AccountId;
            ItemId = src.ItemId;
            ItemType = src.ItemType;
            ItemStatus = src.ItemStatus;
        }

        public string AccountId { get; set; }

        public string ItemId { get; set; }

        public GaldaRelPatientDataItemType ItemType { get; set; }

        public GaldaRelPatientDataItemStatus ItemStatus { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            object val = ExtractField(reader, index);
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "ACCOUNT_ID": AccountId = Convert.ToString(val); return true;
                case "ITEM_ID": ItemId = Convert.ToString(val); return true;
                case "ITEM_TYPE": ItemType = (GaldaRelPatientDataItemType)Convert.ToInt32(val ?? 0); return true;
                case "ITEM_STATUS": ItemStatus = (GaldaRelPatientDataItemStatus)Convert.ToInt32(val ?? 0); return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_patient_data_item WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_patient_data_item (row_id, account_id, item_id, item_type, item_status, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @account_id, @item_id, @item_type, @item_status, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_patient_data_item SET account_id = @account_id, item_id = @item_id, item_type = @item_type, item_status = @item_status, " +
                "delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@account_id", AccountId ?? string.Empty));
            parms.Add(new SmartParam("@item_id", ItemId ?? string.Empty));
            parms.Add(new SmartParam("@item_type", (int)ItemType));
            parms.Add(new SmartParam("@item_status", (int)ItemStatus));
            return parms.ToArray();
        }
    }

    /// <summary>The side-board items of an account that point at an object, of a kind.</summary>
    [Serializable]
    public class GaldaRelPatientDataItemCollection : NGWebArrayList<GaldaRelPatientDataItem>
    {
        public GaldaRelPatientDataItemCollection()
        { }

        public GaldaRelPatientDataItemCollection(ClientDatabaseConnection cdb, NGWebObject account, string itemId, GaldaRelPatientDataItemType itemType)
            : base(cdb, "SELECT * FROM nx_patient_data_item WHERE account_id = @account_id AND item_id = @item_id AND item_type = @item_type",
                new SmartParam("@account_id", account.Id), new SmartParam("@item_id", itemId ?? string.Empty), new SmartParam("@item_type", (int)itemType))
        { }
    }
}

namespace GalraNo.GaldaRel.Communications
{
    /// <summary>A recipient of a portal mail: who (AddressId) and what kind, and the report it came from.</summary>
    public partial class DeliveryAddress
    {
        public DeliveryAddress()
        {
            AddressId = AddressName = CommunicationsId = ReportId = string.Empty;
        }

        /// <summary>A copy of another address.</summary>
        public DeliveryAddress(DeliveryAddress src)
        {
            AddressId = src.AddressId;
            AddressName = src.AddressName;
            AddressType = src.AddressType;
            CommunicationsId = src.CommunicationsId;
            ReportId = src.ReportId;
        }

        /// <summary>A user of a routing list as a recipient of the mail.</summary>
        public DeliveryAddress(GaldaRelCommunication communication, NGWebObject user)
        {
            AddressId = user.Id;
            AddressName = user.Name;
            AddressType = DeliveryAddressType.User;
            CommunicationsId = communication.Id;
            ReportId = string.Empty;
        }

        public string AddressId { get; set; }

        public string AddressName { get; set; }

        /// <summary>The address's name (AddressName) under its other name.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public string Name
        {
            get { return AddressName; }
            set { AddressName = value; }
        }

        public DeliveryAddressType AddressType { get; set; }

        public string CommunicationsId { get; set; }

        public string ReportId { get; set; }
    }

    /// <summary>The recipients of a portal mail.</summary>
    [Serializable]
    public partial class DeliveryList : List<DeliveryAddress>
    {
        public int CountByAddressType(DeliveryAddressType type)
        {
            return FindAll(a => a.AddressType == type).Count;
        }

        /// <summary>Replaces each address of the kind by the members the query gives for its id (one column: member id).</summary>
        private void Expand(ClientDatabaseConnection cdb, DeliveryAddressType type, string sql, DeliveryAddressType memberType)
        {
            foreach (DeliveryAddress group in FindAll(a => a.AddressType == type))
            {
                Remove(group);
                using (IDataReader reader = cdb.Query(sql, CommandBehavior.Default, new SmartParam("@group_id", group.AddressId)))
                {
                    while (reader.Read())
                        Add(new DeliveryAddress
                        {
                            AddressId = Convert.ToString(reader.GetValue(0)),
                            AddressType = memberType,
                            CommunicationsId = group.CommunicationsId,
                            ReportId = group.ReportId
                        });
                }
            }
        }

        /// <summary>The users of each EMR user group addressed (table user_group_members).</summary>
        public void ExpandEmrUserGroups(ClientDatabaseConnection cdb)
        {
            Expand(cdb, DeliveryAddressType.UserGroup, "SELECT user_id FROM user_group_members WHERE group_id = @group_id", DeliveryAddressType.User);
        }

        /// <summary>The users of each EMR security group addressed (table security_group_members).</summary>
        public void ExpandEmrSecurityGroups(ClientDatabaseConnection cdb)
        {
            Expand(cdb, DeliveryAddressType.SecurityGroupList, "SELECT user_id FROM security_group_members WHERE group_id = @group_id", DeliveryAddressType.User);
        }

        /// <summary>The patients of each report-results list addressed (table ngweb_report_results), with the report they came from.</summary>
        public void ExpandReportResults(ClientDatabaseConnection cdb)
        {
            foreach (DeliveryAddress list in FindAll(a => a.AddressType == DeliveryAddressType.ReportResultsLists))
            {
                Remove(list);
                using (IDataReader reader = cdb.Query("SELECT person_id FROM ngweb_report_results WHERE report_id = @report_id", CommandBehavior.Default,
                    new SmartParam("@report_id", list.AddressId)))
                {
                    while (reader.Read())
                        Add(new DeliveryAddress
                        {
                            AddressId = Convert.ToString(reader.GetValue(0)),
                            AddressType = DeliveryAddressType.Account,
                            CommunicationsId = list.CommunicationsId,
                            ReportId = list.AddressId
                        });
                }
            }
        }
    }

    /// <summary>The assignments made from mail attachments (table nx_comm_assignment).</summary>
    public class GaldaRelCommAssignmentCollection : List<GaldaRelCommAssignment>
    {
        /// <summary>How many assignments a mail's attachment already made for a patient.</summary>
        public static int CountByCommPatAttach(ClientDatabaseConnection cdb, string communicationId, string patientId, string attachmentId)
        {
            return (int)cdb.ExecuteScalar("SELECT COUNT(*) FROM nx_comm_assignment WHERE communication_id = @communication_id AND patient_id = @patient_id AND attachment_id = @attachment_id",
                new SmartParam("@communication_id", communicationId ?? string.Empty), new SmartParam("@patient_id", patientId ?? string.Empty),
                new SmartParam("@attachment_id", attachmentId ?? string.Empty));
        }
    }

    /// <summary>The users a routing list sends to (table user_routing_rules).</summary>
    public partial class UserRoutingRulesCollection : NGWebArrayList<NGWebObject>
    {
        public UserRoutingRulesCollection()
        { }

        public static UserRoutingRulesCollection ResolveUserListToCollection(ClientDatabaseConnection cdb, string listId)
        {
            UserRoutingRulesCollection result = new UserRoutingRulesCollection();
            using (IDataReader reader = cdb.Query("SELECT user_id, user_name FROM user_routing_rules WHERE list_id = @list_id", CommandBehavior.Default,
                new SmartParam("@list_id", listId ?? string.Empty)))
            {
                while (reader.Read())
                    result.Add(new NGWebObject(Convert.ToString(reader.GetValue(0)), reader.IsDBNull(1) ? string.Empty : Convert.ToString(reader.GetValue(1))));
            }
            return result;
        }
    }
}

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>How urgent an EHR task is (stored as the number).</summary>
    public enum WorkflowTaskPriorities
    {
        Informational = 0,
        Normal,
        High
    }

    /// <summary>
    /// A task of the EHR's workflow for its recipients (tables user_todo_list and todo_assign): the
    /// enterprise, practice, patient, subject, description, due date and priority.
    /// </summary>
    public class WorkflowTask : NGWebObject
    {
        public WorkflowTask()
        {
            Recipients = new List<EmrPrincipal>();
        }

        public string EmrEnterpriseId { get; set; }

        public string EmrPracticeId { get; set; }

        public string EmrUserId { get; set; }

        public DateTime Due { get; set; }

        public WorkflowTaskPriorities Priority { get; set; }

        public string Subject { get; set; }

        public string Description { get; set; }

        public string PersonId { get; set; }

        public string Category { get; set; }

        public List<EmrPrincipal> Recipients { get; set; }

        /// <summary>Writes the task and assigns it to each recipient.</summary>
        public override bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            int userId;
            int.TryParse(EmrUserId, out userId);
            cdb.ExecuteNonQuery("INSERT INTO user_todo_list (enterprise_id, practice_id, user_id, task_id, task_priority, task_due_date, task_subj, task_desc, " +
                "task_assgn, task_owner, task_completed, read_flag, pat_acct_id, task_deleted, created_by, modified_by, create_timestamp, modify_timestamp) " +
                "VALUES (@enterprise_id, @practice_id, @user_id, @task_id, @task_priority, @task_due_date, @task_subj, @task_desc, 'A', @user_id, 'N', 'N', @pat_acct_id, 'N', @user_id, @user_id, @now, @now)",
                new SmartParam("@enterprise_id", EmrEnterpriseId ?? string.Empty), new SmartParam("@practice_id", EmrPracticeId ?? string.Empty),
                new SmartParam("@user_id", userId), new SmartParam("@task_id", new Guid(Id)), new SmartParam("@task_priority", (int)Priority),
                new SmartParam("@task_due_date", Due), new SmartParam("@task_subj", Subject ?? string.Empty), new SmartParam("@task_desc", Description ?? string.Empty),
                new SmartParam("@pat_acct_id", string.IsNullOrEmpty(PersonId) ? (object)DBNull.Value : new Guid(PersonId)), new SmartParam("@now", DateTime.Now));
            foreach (EmrPrincipal recipient in Recipients)
            {
                int assignee;
                if (int.TryParse(recipient.Id, out assignee))
                    cdb.ExecuteNonQuery("INSERT INTO todo_assign (task_id, assigned_to) VALUES (@task_id, @assigned_to)",
                        new SmartParam("@task_id", new Guid(Id)), new SmartParam("@assigned_to", assignee));
            }
            return true;
        }
    }
}

namespace GalraNo.GaldaRel.Templates
{
    using GalraNo.GaldaRel.Practice;

    /// <summary>The template sets (forms) of the practices, as the assignment of a set reads them.</summary>
    public interface ITemplatesEngine
    {
        GaldaRelTemplateSet GetTemplateSet(string templateSetId);

        GaldaRelTemplateSetMember[] GetTemplateSetMembers(string templateSetId);

        string PrepopulateTemplate(string emrTemplateId, string personId, string practiceId, string enterpriseId);
    }

    /// <summary>The template sets of the session's database (tables nx_template_set and nx_template_set_member).</summary>
    public class TemplatesEngine : GalraNo.GaldaRel.Data.PortalHandlerDataLayer, ITemplatesEngine
    {
        public TemplatesEngine(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState)
        { }

        /// <summary>The set of that id; null where there is none.</summary>
        public GaldaRelTemplateSet GetTemplateSet(string templateSetId)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                NGWebArrayList<GaldaRelTemplateSet> sets = new NGWebArrayList<GaldaRelTemplateSet>(cdb, "SELECT * FROM nx_template_set WHERE row_id = @row_id",
                    new SmartParam("@row_id", templateSetId ?? string.Empty));
                return sets.Count > 0 ? sets[0] : null;
            }
        }

        public GaldaRelTemplateSetMember[] GetTemplateSetMembers(string templateSetId)
        {
            using (ClientDatabaseConnection cdb = Connect())
                return new NGWebArrayList<GaldaRelTemplateSetMember>(cdb, "SELECT * FROM nx_template_set_member WHERE template_set_id = @template_set_id",
                    new SmartParam("@template_set_id", templateSetId ?? string.Empty)).ToArray();
        }

        /// <summary>The patient's demographics (the person row) as the form's starting data.</summary>
        public string PrepopulateTemplate(string emrTemplateId, string personId, string practiceId, string enterpriseId)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                GalraNo.NextMD.Practice.NextMDPatient patient = new GalraNo.NextMD.Practice.NextMDPatient(cdb, personId);
                return new System.Xml.Linq.XElement("Demographics",
                    new System.Xml.Linq.XElement("TemplateId", emrTemplateId ?? string.Empty),
                    new System.Xml.Linq.XElement("FirstName", patient.FirstName ?? string.Empty),
                    new System.Xml.Linq.XElement("LastName", patient.LastName ?? string.Empty),
                    new System.Xml.Linq.XElement("DateOfBirth", patient.DateOfBirth ?? string.Empty)).ToString();
            }
        }
    }

    /// <summary>The step the EHR runs on a form's data before the form is assigned to a patient.</summary>
    public static partial class GaldaRelTemplateDataImportEngine
    {
        /// <summary>Nothing is done to the data before assignment here: the EHR's own step is not part of the portal.</summary>
        public static void PreAssignmentEvent(object dsnEntry, string data, GaldaRelTemplateAssignment assignment, GaldaRelTemplateSetMember member)
        {
        }
    }
}
