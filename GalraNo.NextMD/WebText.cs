using System;
using System.Collections.Generic;
using System.Data;
using System.Net.Mail;
using System.Text;
using System.Xml;
using GalraNo.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>
    /// The practice's texts and e-mail templates by id. An e-mail template's id is that of its plain-text
    /// form; the form of another e-mail format is the id plus 100 per format step.
    /// </summary>
    public enum GaldaRelPracticeWebTextItems
    {
        /// <summary>The paystub / account opening e-mail.</summary>
        OnlineBillingBreakGlassAccountOpenedEMail = 6200,
        /// <summary>The break-glass e-mail.</summary>
        OnlineBillingBreakGlassNotificationEMail = 7400,
        /// <summary>The appointment reminder e-mail (the value is not given by any source: the practices' rows use it).</summary>
        Appointment_Reminder = 2000,
        // The texts the practice screens edit; no source gives their values: only uniqueness matters.
        ChartPreference = 2001,
        CancelPopupReason,
        InboxEntityDetailOption,
        MyAppointmentsDisclaimer,
        PHRDisclaimer,
        SelfEnrollDisclaimer,
        Statement_Disclaimer,
        Statement_Recpt_Disclaimer,
        // The texts below that the message handlers (138) send: no source gives their values, only
        // uniqueness matters (each a practice's row by id), so they take new values, 1000 apart to leave
        // room for the e-mail formats.
        AccountSysGenEmailRemovedPracticeEmail = 100000,
        Account_Locked_out_Template = 101000,
        AcctUnLockNotification = 102000,
        ContentEmailPatientAccountLockedNotification = 103000,
        ContentEmailPatientBetaLockoutNotification1c = 104000,
        ContentEmailPatientForgottenUserName = 105000,
        ContentEmailPatientPasswordReset = 106000,
        ContentEmailPatientPasswordReset2 = 107000,
        EmailNotificationForICSDocuments = 108000,
        EnrollmentCompleted = 109000,
        EnrollmentCompleted_11000 = 110000,
        EnrollmentPhase1 = 111000,
        EnrollmentRequestDenied_11300 = 112000,
        IMHSendEmailToPrefContactIfNotLinked = 113000,
        LetterDocumentNotification = 114000,
        MessageRemind = 115000,
        MessageStatementNotificationBody = 116000,
        NewMessageNotificationTemplateReplyToPatient = 117000,
        NotificationOfNewMessageEmailMessage = 118000,
        NotificationOfNewMessageHtmlBody = 119000,
        ORANGELive_Email = 120000,
        POLICY_ASSIGN_NOTIFY = 121000,
        PatientAccountCreatedSysGenEmailRemoved = 122000,
        PatientDocumentUploaded = 123000,
        PatientEnrollmentCompleteSysGenEmailRemoved = 124000,
        PatientLinkedPractice = 125000,
        PatientReferralReceived = 126000,
        PatientReferralSent = 127000,
        Patient_Enrollment_Token_Expiration_Template = 128000,
        Patient_Paper_Statement_Notification_To_Disable = 129000,
        Patient_Paper_Statement_Notification_To_Enable = 130000,
        Permanent_Lock_out_Template = 131000,
        RECALL_MAIL = 132000,
        ReplaceDocNotifEmailMessage = 133000,
        RequestReceivedEmail = 134000,
        SOL_ONLINE_PMT_MAIL = 135000,
        SendPCBMessage = 136000,
        TextItem243_GeneralEmailTemplate = 137000,
        UnknownPatientPinDownOption = 138000,
        UserNameAndPasswordGenerated_3200 = 139000
    }

    /// <summary>A text with &lt;%name%&gt; tokens, rendered with the values of the objects it is sent for.</summary>
    [Serializable]
    public class GaldaRelTemplatedText : NGWebObject
    {
        public GaldaRelTemplatedText()
        {
            Value = string.Empty;
        }

        public GaldaRelTemplatedText(IDataReader reader)
            : base(reader)
        { }

        public GaldaRelTemplatedText(GaldaRelTemplatedText src)
            : base(src)
        {
            Value = src.Value;
        }

        /// <summary>The text, with its &lt;%name%&gt; tokens.</summary>
        public string Value { get; set; }

        /// <summary>The text with no values to put in.</summary>
        public string RenderText()
        {
            return RenderText(Value, null);
        }

        /// <summary>The text with each configuration-option parameter's token (its name) replaced by its value.</summary>
        public string RenderText(NGWebObject[] parms)
        {
            return RenderText(Value, parms);
        }

        /// <summary>A text with each configuration-option parameter's token (its name) replaced by its value.</summary>
        public static string RenderText(string text, NGWebObject[] parms)
        {
            StringBuilder sb = new StringBuilder(text ?? string.Empty);
            foreach (NGWebObject p in parms ?? new NGWebObject[0])
            {
                GalraNo.NextMD.ConfigurationOption option = p as GalraNo.NextMD.ConfigurationOption;
                if (option != null && !string.IsNullOrEmpty(option.Name))
                    sb.Replace(option.Name, option.Value ?? string.Empty);
            }
            return sb.ToString();
        }
    }

    /// <summary>A text of a practice (table practice_web_text), rendered with the values of the objects it is sent for.</summary>
    [Serializable]
    public partial class GaldaRelPracticeWebText : GaldaRelTemplatedText
    {
        public GaldaRelPracticeWebText()
        {
            NxPracticeId = string.Empty;
        }

        public GaldaRelPracticeWebText(IDataReader reader)
            : base(reader)
        { }

        public GaldaRelPracticeWebText(GaldaRelPracticeWebText src)
            : base(src)
        {
            NxPracticeId = src.NxPracticeId;
            TextItem = src.TextItem;
        }

        public string NxPracticeId { get; set; }

        public GaldaRelPracticeWebTextItems TextItem { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            object val = ExtractField(reader, index);
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "NX_PRACTICE_ID": NxPracticeId = Convert.ToString(val); return true;
                case "TEXT_ID": TextItem = (GaldaRelPracticeWebTextItems)Convert.ToInt32(val); return true;
                case "TEXT_VALUE": Value = Convert.ToString(val); return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM practice_web_text WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO practice_web_text (row_id, nx_practice_id, text_id, text_value, delete_ind) VALUES (@Id, @nx_practice_id, @text_id, @text_value, @delete_ind)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE practice_web_text SET nx_practice_id = @nx_practice_id, text_id = @text_id, text_value = @text_value, delete_ind = @delete_ind WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId ?? string.Empty));
            parms.Add(new SmartParam("@text_id", (int)TextItem));
            parms.Add(new SmartParam("@text_value", Value ?? string.Empty));
            return parms.ToArray();
        }
    }

    /// <summary>The texts of a practice of one id.</summary>
    [Serializable]
    public partial class GaldaRelPracticeWebTextCollection : NGWebArrayList<GaldaRelPracticeWebText>
    {
        public GaldaRelPracticeWebTextCollection()
        { }

        /// <summary>The text of that item in the list; null where it holds none.</summary>
        public GaldaRelPracticeWebText this[GaldaRelPracticeWebTextItems item]
        {
            get { return Find(t => t.TextItem == item); }
        }

        /// <summary>The text at that place in the list (so that [0] is the first text, not the item numbered 0).</summary>
        public new GaldaRelPracticeWebText this[int index]
        {
            get { return base[index]; }
        }

        public GaldaRelPracticeWebTextCollection(ClientDatabaseConnection cdb, string nxPracticeId, GaldaRelPracticeWebTextItems item)
            : base(cdb, "SELECT * FROM practice_web_text WHERE nx_practice_id = @nx_practice_id AND text_id = @text_id AND (delete_ind = 'N' OR delete_ind IS NULL)",
                new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@text_id", (int)item))
        { }

        /// <summary>The practice's texts of those row ids.</summary>
        public GaldaRelPracticeWebTextCollection(ClientDatabaseConnection cdb, string nxPracticeId, string[] textIds)
        {
            foreach (string textId in textIds)
                AddRange(new NGWebArrayList<GaldaRelPracticeWebText>(cdb,
                    "SELECT * FROM practice_web_text WHERE nx_practice_id = @nx_practice_id AND row_id = @row_id AND (delete_ind = 'N' OR delete_ind IS NULL)",
                    new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@row_id", textId ?? string.Empty)));
        }
    }

    /// <summary>
    /// A site's connection under an enterprise id (table client_activity): where it connected from, and
    /// the warning sent to the enterprise's contact when two installs share one id.
    /// </summary>
    [Serializable]
    public class ClientActivity : NGWebObject
    {
        public ClientActivity()
        {
            NxEnterpriseId = MachineName = IPAddress = PrimaryNotificationEmail = string.Empty;
        }

        public ClientActivity(IDataReader reader)
            : base(reader)
        { }

        public string NxEnterpriseId { get; set; }

        public string MachineName { get; set; }

        public string IPAddress { get; set; }

        public DateTime LastConnect { get; set; }

        public string PrimaryNotificationEmail { get; set; }

        public bool NotificationSent { get; set; }

        public DateTime? NotificationTimestamp { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            object val = ExtractField(reader, index);
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "NX_ENTERPRISE_ID": NxEnterpriseId = Convert.ToString(val); return true;
                case "MACHINE_NAME": MachineName = Convert.ToString(val); return true;
                case "IP_ADDRESS": IPAddress = Convert.ToString(val); return true;
                case "LAST_CONNECT": if (val != null) LastConnect = Convert.ToDateTime(val); return true;
                case "PRIMARY_NOTIFICATION_EMAIL": PrimaryNotificationEmail = Convert.ToString(val); return true;
                case "NOTIFICATION_SENT": NotificationSent = Convert.ToString(val) == "Y"; return true;
                case "NOTIFICATION_TIMESTAMP": NotificationTimestamp = val == null ? (DateTime?)null : Convert.ToDateTime(val); return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        /// <summary>Stores that the warning was sent, and when, on the activity row of that id.</summary>
        public void UpdateNotificationTimestamp(ClientDatabaseConnection cdb, string id)
        {
            cdb.ExecuteNonQuery("UPDATE client_activity SET notification_sent = @notification_sent, notification_timestamp = @notification_timestamp WHERE row_id = @row_id",
                new SmartParam("@notification_sent", NotificationSent ? "Y" : "N"), new SmartParam("@notification_timestamp", (object)NotificationTimestamp ?? DBNull.Value),
                new SmartParam("@row_id", id));
        }

        public override string ToString()
        {
            return string.Format("Enterprise {0}: site {1} ({2}), last connected {3}", NxEnterpriseId, MachineName, IPAddress, LastConnect);
        }
    }

    /// <summary>The activity rows of an enterprise id.</summary>
    [Serializable]
    public class ClientActivityCollection : NGWebArrayList<ClientActivity>
    {
        public ClientActivityCollection()
        { }

        public ClientActivityCollection(ClientDatabaseConnection cdb, string enterpriseId)
            : base(cdb, "SELECT * FROM client_activity WHERE nx_enterprise_id = @nx_enterprise_id ORDER BY last_connect", new SmartParam("@nx_enterprise_id", enterpriseId))
        { }
    }
}

namespace GalraNo.GaldaRel.PHR
{
    /// <summary>
    /// Personal health record documents a patient posts to the portal, and the CCDs the practice sends
    /// for a PHR request (table nx_phr_document): the request answered, its practice, person and content.
    /// </summary>
    [Serializable]
    public partial class PHRDocument : NGWebObject, IDisposable
    {
        /// <summary>The message kind the document came with (PHR_DOC, BULK_CCD, PART_CCD).</summary>
        public string SourceType { get; set; }

        /// <summary>Stores the document the portal was sent, under its own id.</summary>
        public bool PostPhrDocument(ClientDatabaseConnection cdb)
        {
            return Save(cdb, null);
        }

        /// <summary>The document as XML once the characters the pattern names are taken out; null where it is not XML.</summary>
        protected static XmlDocument CleanDocument(ref string content, string illegalCharsPattern)
        {
            if (!string.IsNullOrEmpty(illegalCharsPattern) && content != null)
                content = System.Text.RegularExpressions.Regex.Replace(content, illegalCharsPattern, string.Empty);
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(content ?? string.Empty);
            return doc;
        }

        protected static XmlNode PatientNode(XmlDocument doc)
        {
            return doc.SelectSingleNode("//*[local-name()='recordTarget']/*[local-name()='patientRole']/*[local-name()='patient']");
        }

        protected static string NameParts(XmlNode patient, string part, int index)
        {
            XmlNodeList nodes = patient == null ? null : patient.SelectNodes("*[local-name()='name'][1]/*[local-name()='" + part + "']");
            return nodes != null && nodes.Count > index ? nodes[index].InnerText.Trim() : string.Empty;
        }

        /// <summary>The birth date of the patient (CCD birthTime, yyyyMMdd...) as MM/dd/yyyy; empty where there is none.</summary>
        private static string BirthDate(XmlNode patient)
        {
            XmlNode birth = patient == null ? null : patient.SelectSingleNode("*[local-name()='birthTime']/@value");
            if (birth == null || birth.Value.Length < 8)
                return string.Empty;
            DateTime dob;
            return DateTime.TryParseExact(birth.Value.Substring(0, 8), "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture,
                System.Globalization.DateTimeStyles.None, out dob) ? dob.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) : string.Empty;
        }

        /// <summary>
        /// The patient's family and first name and birth date (MM/dd/yyyy) in a CCD; false, with the
        /// reason in error, where the document is not XML or names no patient.
        /// </summary>
        public static bool GetNameInPHR(ref string content, ref string lastName, ref string firstName, ref string dateOfBirth, ref string error, string illegalCharsPattern)
        {
            try
            {
                XmlNode patient = PatientNode(CleanDocument(ref content, illegalCharsPattern));
                if (patient == null)
                {
                    error = "The document names no patient.";
                    return false;
                }
                lastName = NameParts(patient, "family", 0);
                firstName = NameParts(patient, "given", 0);
                dateOfBirth = BirthDate(patient);
                return true;
            }
            catch (XmlException ex)
            {
                error = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// The patient's family and first name, birth date (MM/dd/yyyy) and plan of care (the text of the
        /// section titled Plan of Care) in a CCD; false, with the reason in ageOrError, where the
        /// document is not XML or names no patient; else ageOrError holds the patient's age in years.
        /// The expected names and birth date are the caller's to compare.
        /// </summary>
        public static bool GetNameInPHR(ref string content, string expectedLastName, string expectedFirstName, string expectedDateOfBirth,
            ref string lastName, ref string firstName, ref string dateOfBirth, ref string planOfCare, ref string ageOrError, string illegalCharsPattern)
        {
            try
            {
                XmlDocument doc = CleanDocument(ref content, illegalCharsPattern);
                XmlNode patient = PatientNode(doc);
                if (patient == null)
                {
                    ageOrError = "The document names no patient.";
                    return false;
                }
                lastName = NameParts(patient, "family", 0);
                firstName = NameParts(patient, "given", 0);
                dateOfBirth = BirthDate(patient);
                XmlNode plan = doc.SelectSingleNode("//*[local-name()='section'][*[local-name()='title' and contains(translate(., 'PLANOFCRE', 'planofcre'), 'plan of care')]]/*[local-name()='text']");
                planOfCare = plan == null ? string.Empty : plan.InnerText.Trim();
                DateTime dob;
                if (DateTime.TryParseExact(dateOfBirth, "MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, out dob))
                {
                    int age = DateTime.Today.Year - dob.Year;
                    if (dob.Date > DateTime.Today.AddYears(-age))
                        age--;
                    ageOrError = age.ToString();
                }
                return true;
            }
            catch (XmlException ex)
            {
                ageOrError = ex.Message;
                return false;
            }
        }

        /// <summary>Stores the posted record of a patient at a practice; false where the text is not XML.</summary>
        public static bool ParseAndSavePHRDocument(ClientDatabaseConnection cdb, string practiceId, string phrXml, string personId)
        {
            try
            {
                new XmlDocument().LoadXml(phrXml);
            }
            catch (XmlException)
            {
                return false;
            }
            cdb.ExecuteNonQuery("INSERT INTO nx_phr_document (row_id, nx_practice_id, person_id, document_xml, create_timestamp) VALUES (@row_id, @nx_practice_id, @person_id, @document_xml, @create_timestamp)",
                new SmartParam("@row_id", Guid.NewGuid().ToString().ToUpper()), new SmartParam("@nx_practice_id", practiceId), new SmartParam("@person_id", personId),
                new SmartParam("@document_xml", phrXml), new SmartParam("@create_timestamp", DateTime.Now));
            return true;
        }

        /// <summary>Stores a posted PDF record from the address of a practice's mail (where given, for a person).</summary>
        public static bool SavePHRPDFDocument(byte[] pdf, ClientDatabaseConnection cdb, string fromEmail, string personId)
        {
            GalraNo.GaldaRel.Practice.GaldaRelPractice practice = new GalraNo.GaldaRel.Practice.GaldaRelPractice(cdb, fromEmail, "");
            cdb.ExecuteNonQuery("INSERT INTO nx_phr_document (row_id, nx_practice_id, person_id, document_pdf, create_timestamp) VALUES (@row_id, @nx_practice_id, @person_id, @document_pdf, @create_timestamp)",
                new SmartParam("@row_id", Guid.NewGuid().ToString().ToUpper()), new SmartParam("@nx_practice_id", practice.PracticeId), new SmartParam("@person_id", personId),
                new SmartParam("@document_pdf", pdf), new SmartParam("@create_timestamp", DateTime.Now));
            return true;
        }

        /// <summary>
        /// Tells the patient's contact addresses that the record was received (isHtml: the body as HTML),
        /// through the SMTP server, or into the mail queue folder where one is set.
        /// </summary>
        public static void SendEmailPHRRequested(ClientDatabaseConnection cdb, string practiceId, string personId, bool isHtml,
            string smtpServer, string fromAddress, string mailQueue, string rootWebAddress)
        {
            NGWebPerson person = new NGWebPerson { Id = personId };
            string body = isHtml
                ? "<p>Your personal health record was received.</p><p><a href=\"" + rootWebAddress + "\">" + rootWebAddress + "</a></p>"
                : "Your personal health record was received." + Environment.NewLine + rootWebAddress;
            using (SmtpClient client = new SmtpClient(smtpServer))
            {
                if (!string.IsNullOrEmpty(mailQueue))
                {
                    client.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory;
                    client.PickupDirectoryLocation = mailQueue;
                }
                foreach (NGWebEmailAddress address in new NGWebEmailAddressCollection(cdb, person, true))
                {
                    if (!address.UseWhenContacting)
                        continue;
                    using (MailMessage mail = new MailMessage(fromAddress, address.EmailAddress, "Personal health record", body))
                    {
                        mail.IsBodyHtml = isHtml;
                        client.Send(mail);
                    }
                }
            }
        }
    }
}

namespace GalraNo.NextMD.PHR
{
    /// <summary>
    /// The PHR document as the NextMD half of the handlers knows it: the same document, whose name
    /// look-up gives the second given name and suffix instead of the birth date.
    /// </summary>
    [Serializable]
    public class PHRDocument : GalraNo.GaldaRel.PHR.PHRDocument
    {
        public PHRDocument()
        { }

        public PHRDocument(string requestId, string nxPracticeId, string personId, string content)
            : base(requestId, nxPracticeId, personId, content)
        { }

        /// <summary>
        /// The patient's family name, first and second given names and suffix in a CCD; false where the
        /// document is not XML or names no patient.
        /// </summary>
        public static new bool GetNameInPHR(ref string content, out string lastName, out string firstName, out string secondName, out string suffix, string illegalCharsPattern)
        {
            lastName = firstName = secondName = suffix = string.Empty;
            try
            {
                XmlNode patient = PatientNode(CleanDocument(ref content, illegalCharsPattern));
                if (patient == null)
                    return false;
                lastName = NameParts(patient, "family", 0);
                firstName = NameParts(patient, "given", 0);
                secondName = NameParts(patient, "given", 1);
                suffix = NameParts(patient, "suffix", 0);
                return true;
            }
            catch (XmlException)
            {
                return false;
            }
        }

    }
}
