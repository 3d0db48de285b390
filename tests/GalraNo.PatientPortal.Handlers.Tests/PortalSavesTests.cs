using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.InstantMedicalHistory;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Statements;
using GalraNo.NextMD.Messages;
using Xunit;

namespace GalraNo.PatientPortal.Handlers.Tests
{
    // A portal message handed to its handler (138) as the queue processor builds it, on
    // the server and the client side; the base processor saves the message's object, which stores its row.
    public class PortalSavesTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string PortalGuid = "A008110D-5C45-4753-A286-0C88DAD7526A";
        private const string Row = "5A54A000-0000-4000-8000-0000000000A1";
        private const string Practice = "5A54A000-0000-4000-8000-0000000000B1";
        private const string Person = "5A54A000-0000-4000-8000-0000000000C1";
        private const string Request = "5A54A000-0000-4000-8000-0000000000A4";
        private const string DocFile = "5A54A000-0000-4000-8000-0000000000B2";

        private static readonly string[] Types = { "SLFENR_RES", "RSETPWD2", "PAYMENT", "PRP_CFG", "SEND_IMH", "STATEMENT2", "NGEMAIL", "NGPHONE", "NGSECURE",
            "LOCKACCT2", "SYNC_WTXT", "SELF_ENRL", "APT_REQ", "MED-RNW-RE", "DOC_HIST", "APT_BOOK", "APT_RESP", "TPL_IMG_UP", "ROUTNODE", "DOC_PUSH", "MED-UPLD", "PHAR-UPLD", "MEDASSIGN", "PATDOCV2" };
        private static readonly string[] Tables = { "nx_enrollment_result", "nx_password_reset", "nx_statement_payment", "ngweb_payment_provider_config",
            "nx_questionnaire_state", "nx_statement", "nx_email_address", "nx_phone_number", "nx_securable", "nx_account", "practice_web_text",
            "nx_enroll_request", "nx_appointment_request", "nx_med_renewal", "nx_document_action", "nx_appointment", "nx_appointment_response", "template_images", "nx_routing_rule", "nx_document_push", "medication_definition",
            "pharmacy_definition", "portal_patient_medication", "nx_patient_document" };

        public PortalSavesTests()
        {
            Clean();
        }

        public void Dispose()
        {
            Clean();
        }

        private static DatabaseClient Db()
        {
            return new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Handlers.Tests"), Dsn, User, Password);
        }

        private static void Clean()
        {
            using (var db = Db())
            {
                foreach (string type in Types)
                    db.ExecuteNonQuery("DELETE FROM portal_message WHERE message_type = @type", new SmartParam("@type", type));
                foreach (string table in Tables)
                    db.ExecuteNonQuery("DELETE FROM " + table + " WHERE row_id = @id", new SmartParam("@id", Row));
                db.ExecuteNonQuery("DELETE FROM nx_med_renewal_item WHERE renewal_id = @id", new SmartParam("@id", Row));
                db.ExecuteNonQuery("DELETE FROM nx_appointment_request WHERE row_id = @id", new SmartParam("@id", Request));
                db.ExecuteNonQuery("DELETE FROM nx_document_file WHERE row_id = @id", new SmartParam("@id", DocFile));
            }
        }

        public static IEnumerable<object[]> Messages()
        {
            foreach (bool server in new[] { true, false })
            {
                yield return new object[] { "SLFENR_RES", server, new GaldaRelPatientDrivenEnrollResult { Id = Row, NxPracticeId = Practice, PersonId = Person,
                    TempPersonId = "5A54A000-0000-4000-8000-0000000000D1", IsEnrollmentAccepted = true },
                    "SELECT nx_practice_id || person_id || temp_person_id || accepted_ind FROM nx_enrollment_result WHERE row_id = @id",
                    Practice + Person + "5A54A000-0000-4000-8000-0000000000D1Y" };
                yield return new object[] { "RSETPWD2", server, new GaldaRelPasswordReset { Id = Row, NxPatientId = Person,
                    TempResetPasswordURL = "https://portal.example/reset?tempid=PA54A" },
                    "SELECT nx_patient_id || temp_reset_password_url FROM nx_password_reset WHERE row_id = @id",
                    Person + "https://portal.example/reset?tempid=PA54A" };
                yield return new object[] { "PRP_CFG", server, new NGWebPaymentProviderConfig { Id = Row, NXPracticeId = Practice, MerchantAccountNumber = "PA54A-MERCHANT",
                    PaymentProviderId = "5A54A000-0000-4000-8000-0000000000E1", PaymentMethods = AcceptedPaymentMethods.Visa | AcceptedPaymentMethods.Amex, Attribute2 = "PA54A-ATTR2" },
                    "SELECT merchant_account_number || payment_provider_id || payment_methods || attribute2 FROM ngweb_payment_provider_config WHERE row_id = @id AND nx_practice_id = @practice",
                    "PA54A-MERCHANT5A54A000-0000-4000-8000-0000000000E15PA54A-ATTR2" };
                yield return new object[] { "SEND_IMH", server, new NGWebQuestionnaireState { Id = Row, NXPatientID = Person, NXPracticeID = Practice, PracticeID = "0054",
                    ProviderId = "5A54A000-0000-4000-8000-0000000000F1", LocationId = "5A54A000-0000-4000-8000-0000000000F2", Complaint = "PA54A Headache" },
                    "SELECT nx_patient_id || nx_practice_id || practice_id || provider_id || location_id || complaint FROM nx_questionnaire_state WHERE row_id = @id",
                    Person + Practice + "0054" + "5A54A000-0000-4000-8000-0000000000F1" + "5A54A000-0000-4000-8000-0000000000F2" + "PA54A Headache" };
                yield return new object[] { "STATEMENT2", server, new NGWebStatement { Id = Row, PersonId = Person, NXPracticeId = Practice, PaperStatementFlag = true,
                    StatementData = "<statement><person_id>" + Person + "</person_id><TotalAcctBal>54.00</TotalAcctBal></statement>" },
                    "SELECT person_id || nx_practice_id || paper_statement_flag || statement_data FROM nx_statement WHERE row_id = @id",
                    Person + Practice + "Y<statement><person_id>" + Person + "</person_id><TotalAcctBal>54.00</TotalAcctBal></statement>" };
            }
            // The statement payment is saved on the server; on the client the practice-management payment follows its save.
            yield return new object[] { "PAYMENT", true, new NGWebStatementPayment { Id = Row, NxPracticeId = Practice, PersonId = Person, AccountId = "5A54A000-0000-4000-8000-0000000000A2",
                ConfirmationCode = "PA54A-CONF", PaymentMethod = "Visa", LastFourDigit = "4242", Amount = "54.10" },
                "SELECT account_id || confirmation_code || payment_method || last_four_digit || amount FROM nx_statement_payment WHERE row_id = @id AND person_id = @person",
                "5A54A000-0000-4000-8000-0000000000A2PA54A-CONFVisa424254.10" };
            // Other objects that handlers save through the base: a person's e-mail address and phone number, a securable, the
            // practice's text; an account on the client (its server side locks the account instead).
            yield return new object[] { "NGEMAIL", true, new GalraNo.GaldaRel.Guardian.NGWebEmailAddress { Id = Row, PersonId = Person, EmailAddress = "pa54a@patient.example",
                EmailFormat = GalraNo.GaldaRel.Guardian.NGWebEmailFormat.Html, UseWhenContacting = false },
                "SELECT person_id || email_address || email_format || use_when_contacting FROM nx_email_address WHERE row_id = @id",
                Person + "pa54a@patient.example" + (int)GalraNo.GaldaRel.Guardian.NGWebEmailFormat.Html + "N" };
            yield return new object[] { "NGPHONE", true, new GalraNo.GaldaRel.Guardian.NGWebPhoneNumber { Id = Row, PersonId = Person, Number = "555-0154", Extension = "54",
                Type = GalraNo.GaldaRel.Guardian.NGWebPhoneNumber.PhoneType.Mobile, Description = "PA54A cell" },
                "SELECT person_id || phone_number || extension || phone_type || description FROM nx_phone_number WHERE row_id = @id", Person + "555-0154543PA54A cell" };
            yield return new object[] { "NGSECURE", true, new GalraNo.GaldaRel.Guardian.NGWebSecurable { Id = Row, Name = "PA54A securable", IsGlobal = true },
                "SELECT name || is_global FROM nx_securable WHERE row_id = @id", "PA54A securableY" };
            yield return new object[] { "SYNC_WTXT", true, new GaldaRelPracticeWebText { Id = Row, NxPracticeId = Practice,
                TextItem = GaldaRelPracticeWebTextItems.OnlineBillingBreakGlassNotificationEMail, Value = "PA54A break-glass text" },
                "SELECT nx_practice_id || text_id || text_value FROM practice_web_text WHERE row_id = @id", Practice + "7400PA54A break-glass text" };
            yield return new object[] { "LOCKACCT2", false, new GalraNo.GaldaRel.Guardian.NGWebAccount { Id = Row, PersonID = Person, UserName = "pa54a.user", IsLocked = true },
                "SELECT person_id || user_name || locked_ind FROM nx_account WHERE row_id = @id", Person + "pa54a.userY" };
            // Patients' requests (enrolment, appointment, medication renewal with its medications) and a read of a chart document.
            yield return new object[] { "SELF_ENRL", true, new GaldaRelPatientDrivenEnrollRequest { Id = Row, NxPracticeId = Practice, TempPersonId = "5A54A000-0000-4000-8000-0000000000D1",
                FirstName = "Pat", LastName = "PA54A", EMail = "pa54a.request@patient.example" },
                "SELECT nx_practice_id || temp_person_id || first_name || last_name || email FROM nx_enroll_request WHERE row_id = @id",
                Practice + "5A54A000-0000-4000-8000-0000000000D1PatPA54Apa54a.request@patient.example" };
            yield return new object[] { "APT_REQ", true, new GalraNo.GaldaRel.Appointments.GaldaRelAppointmentRequest { Id = Row, NxPracticeId = Practice, PatientId = Person,
                RequestText = "PA54A: a morning visit", RequestedTimeframe = GalraNo.GaldaRel.Appointments.AppointmentTimeframes.ThisWeek },
                "SELECT nx_practice_id || patient_id || request_text FROM nx_appointment_request WHERE row_id = @id", Practice + Person + "PA54A: a morning visit" };
            // The renewal handler carries two codes; here, the response (MED-RNW-RE).
            yield return new object[] { "MED-RNW-RE", false, new GalraNo.GaldaRel.Medications.MedicationRenewalTransaction { Id = Row, NXPracticeGUID = Practice, NXPatientId = Person,
                AltPharmacyId = "5A54A000-0000-4000-8000-0000000000E2",
                Items = { new GalraNo.GaldaRel.Medications.MedicationRenewalItem { Id = "5A54A000-0000-4000-8000-0000000000A3", MedicationName = "PA54A amoxicillin" } } },
                "SELECT r.nx_practice_id || r.nx_patient_id || r.alt_pharmacy_id || i.medication_name FROM nx_med_renewal r JOIN nx_med_renewal_item i ON i.renewal_id = r.row_id WHERE r.row_id = @id",
                Practice + Person + "5A54A000-0000-4000-8000-0000000000E2PA54A amoxicillin" };
            yield return new object[] { "DOC_HIST", true, new GalraNo.GaldaRel.Documents.GaldaRelDocumentAction { Id = Row, EMRDocId = "5A54A000-0000-4000-8000-0000000000F3",
                NxDocId = "5A54A000-0000-4000-8000-0000000000F4", NxPracticeId = Practice, PersonId = Person, ReadbyId = "5A54A000-0000-4000-8000-0000000000F5",
                ReadWhen = new DateTime(2026, 12, 1, 9, 30, 0) },
                "SELECT emr_doc_id || person_id || readby_id || to_char(read_when, 'YYYY-MM-DD HH24:MI') FROM nx_document_action WHERE row_id = @id",
                "5A54A000-0000-4000-8000-0000000000F3" + Person + "5A54A000-0000-4000-8000-0000000000F52026-12-01 09:30" };
            // A booked appointment: its row is the appointment's, not the queued message's.
            yield return new object[] { "APT_BOOK", true, new GalraNo.GaldaRel.Appointments.EPMAppointment { AppointmentId = Row, NxPracticeId = Practice, PersonId = Person,
                AppointmentDate = new DateTime(2026, 12, 20, 10, 0, 0), Description = "PA54A checkup", Status = "Booked", ProviderName = "Dr PA54A" },
                "SELECT person_id || to_char(appt_date, 'YYYY-MM-DD HH24:MI') || description || status || provider_name || cancel_ind FROM nx_appointment WHERE row_id = @id AND nx_practice_id = @practice",
                Person + "2026-12-20 10:00PA54A checkupBookedDr PA54AN" };
            // The practice's response to a request the patient made: stored, and the request read back and marked unread again.
            yield return new object[] { "APT_RESP", false, new GalraNo.GaldaRel.Appointments.GaldaRelAppointmentResponse { Id = Row, RequestId = Request, NxPracticeId = Practice,
                Originator = "Dr PA54A", Message = "PA54A: Tuesday 9:00 is yours" },
                "SELECT r.originator || r.message || COALESCE(CAST(q.read_when AS varchar), 'unread') FROM nx_appointment_response r " +
                "JOIN nx_appointment_request q ON q.row_id = r.request_id WHERE r.row_id = @id", "Dr PA54APA54A: Tuesday 9:00 is yoursunread",
                "INSERT INTO nx_appointment_request (row_id, nx_practice_id, patient_id, request_text, read_when) VALUES (@request, @practice, @person, 'PA54A: a morning visit', @now)" };
            // A template's image the site uploads.
            yield return new object[] { "TPL_IMG_UP", true, new GalraNo.GaldaRel.Templates.GaldaRelTemplateImage { Id = Row, Name = "pa54a-logo.png",
                TemplateSetId = "5A54A000-0000-4000-8000-0000000000E3", ImageData = new byte[] { 0x89, 0x50, 0x4E, 0x47, 0x54 } },
                "SELECT name || template_set_id || encode(image_data, 'hex') FROM template_images WHERE row_id = @id",
                "pa54a-logo.png5A54A000-0000-4000-8000-0000000000E389504e4754" };
            // A node of the practice's routing tree.
            yield return new object[] { "ROUTNODE", true, new GalraNo.GaldaRel.Communications.GaldaRelRoutingTreeNode { Id = Row, Name = "PA54A front desk", NxPracticeId = Practice,
                NodeType = GaldaRelRoutingNodeTypes.UserRoute, MessageCategory = MessageCategories.Appointment,
                NodeObjectId = "5A54A000-0000-4000-8000-0000000000F6", InstructionText = "PA54A call first", NoReply = true },
                "SELECT name || node_type || message_category || node_object_id || instruction_text || no_reply FROM nx_routing_rule WHERE row_id = @id AND nx_practice_id = @practice",
                "PA54A front desk" + (int)GaldaRelRoutingNodeTypes.UserRoute + "15A54A000-0000-4000-8000-0000000000F6PA54A call first1" };
            // A document pushed to the patient's practice.
            yield return new object[] { "DOC_PUSH", true, new GalraNo.GaldaRel.Documents.GaldaRelDocumentPush(Row, "5A54A000-0000-4000-8000-0000000000F7", Person, Practice,
                "PA54A lab letter", "Your results are in.", "Pat", "PA54A"),
                "SELECT file_id || person_id || subject || body || last_name FROM nx_document_push WHERE row_id = @id AND nx_practice_id = @practice",
                "5A54A000-0000-4000-8000-0000000000F7" + Person + "PA54A lab letterYour results are in.PA54A" };
            // The medication and pharmacy lists and a medication assigned to a patient.
            yield return new object[] { "MED-UPLD", true, new GalraNo.GaldaRel.Medications.MedicationDefinition { Id = Row, Name = "PA54A amoxicillin 500 mg" },
                "SELECT name FROM medication_definition WHERE row_id = @id", "PA54A amoxicillin 500 mg" };
            yield return new object[] { "PHAR-UPLD", true, new PharmacyDefinition { Id = Row, Name = "PA54A Corner Pharmacy", NXPracticeID = Practice },
                "SELECT name || nx_practice_id FROM pharmacy_definition WHERE row_id = @id", "PA54A Corner Pharmacy" + Practice };
            yield return new object[] { "MEDASSIGN", true, new GalraNo.GaldaRel.Medications.PatientMedication { Id = Row, Name = "PA54A amoxicillin", NXPatientID = Person,
                NXPracticeID = Practice, MedicationId = "5A54A000-0000-4000-8000-0000000000A5", Sig = "1 tab twice a day", StartDate = new DateTime(2026, 12, 1) },
                "SELECT name || nx_patient_id || medication_id || sig || to_char(start_date, 'YYYY-MM-DD') FROM portal_patient_medication WHERE row_id = @id AND nx_practice_id = @practice",
                "PA54A amoxicillin" + Person + "5A54A000-0000-4000-8000-0000000000A51 tab twice a day2026-12-01" };
            // A document uploaded for a patient: its file and the patient's link to it.
            yield return new object[] { "PATDOCV2", false, new GalraNo.GaldaRel.Documents.GaldaRelPatientDocumentTransaction { Id = Row,
                Document = new GalraNo.GaldaRel.Documents.GaldaRelDocumentFile { Id = DocFile, DocGuid = DocFile, Name = "PA54A x-ray.pdf", FileType = GalraNo.GaldaRel.Documents.DocumentTypes.Pdf,
                    FileData = new byte[] { 0x25, 0x50, 0x44, 0x46 }, FileSize = 4, ExternalId = "5A54A000-0000-4000-8000-0000000000B3" },
                PatientDocument = new GalraNo.GaldaRel.Documents.GaldaRelPatientDocument { Id = Row, DocGuid = DocFile, NXPatientID = Person, NXPracticeId = Practice, Comments = "PA54A knee" } },
                "SELECT f.name || f.file_type || encode(f.file_data, 'hex') || f.external_id || p.nx_patient_id || p.comments FROM nx_patient_document p " +
                "JOIN nx_document_file f ON f.row_id = p.doc_guid WHERE p.row_id = @id AND p.nx_practice_id = @practice",
                "PA54A x-ray.pdf" + (int)GalraNo.GaldaRel.Documents.DocumentTypes.Pdf + "255044465A54A000-0000-4000-8000-0000000000B3" + Person + "PA54A knee" };
            // A save that fails (a whole card number where its last four digits go) is the handler's answer: it stores nothing.
            yield return new object[] { "PAYMENT", true, new NGWebStatementPayment { Id = Row, NxPracticeId = Practice, PersonId = Person, LastFourDigit = "4242424242424242", Amount = "54.10" },
                "SELECT amount FROM nx_statement_payment WHERE row_id = @id", null };
        }

        // The server takes the message a site exported, the client the one the portal sent it (portal_message rows of each
        // direction, as the queue processors read them).
        [Theory]
        [MemberData(nameof(Messages))]
        public void MessageThroughItsHandlerStoresItsObject(string type, bool server, object payload, string select, string expected, string prior = null)
        {
            if (prior != null)
                using (var db = Db())
                    db.ExecuteNonQuery(prior, new SmartParam("@request", Request), new SmartParam("@practice", Practice), new SmartParam("@person", Person),
                        new SmartParam("@now", DateTime.Now));
            OdbcDataSource dsn = new OdbcDataSource(Dsn, User, Password);
            iQueueProcessorConfig cfg = server ? (iQueueProcessorConfig)new QueueProcessorConfigServer(dsn, "HANDLER TEST SERVER", "TEST") : new TestConfig(dsn);
            iGaldaRelMessage msg;
            using (var cdb = new GalraNo.NextMD.Data.ClientDatabaseConnection(dsn))
            {
                GaldaRelMessageBase sent = server ? (GaldaRelMessageBase)new GaldaRelExportMessage() : new GaldaRelImportMessage();
                sent.Type = type;
                sent.NXPracticeGUID = Practice;
                sent.Message = Xml(payload);
                Assert.True(sent.Save(cdb, new ServiceUserAccount()));
                msg = server ? (iGaldaRelMessage)new GaldaRelExportMessageCollection(cdb, 10, new[] { type })[0] : new GaldaRelImportMessageCollection(cdb, 10, new[] { type })[0];
            }
            MessageHandlerDictionary handlers = new MessageHandlerDictionary();
            Assert.True(handlers.LoadFromAssembly("GalraNo.GaldaRel.MessageHandlers.dll"));
            iMessageProcessor processor = handlers[GalraNo.NextMD.UtilityFunctions.ReplaceGuidChars(PortalGuid).ToUpper() + type].CreateObject(ref cfg, ref msg, false);

            Assert.Equal(expected != null, server ? processor.ProcessMessageServer() : processor.ProcessMessageClient());
            using (var db = Db())
                Assert.Equal(expected ?? string.Empty, Convert.ToString(db.ExecuteSmartValue(select, new SmartParam("@id", Row), new SmartParam("@practice", Practice),
                    new SmartParam("@person", Person)).Value));
        }

        private static string Xml(object contract)
        {
            using (StringWriter w = new StringWriter())
            {
                new XmlSerializer(contract.GetType()).Serialize(w, contract);
                return w.ToString();
            }
        }
    }
}
