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
        Appointment_Reminder = 2000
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
    public class GaldaRelPracticeWebText : GaldaRelTemplatedText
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
    }

    /// <summary>The texts of a practice of one id.</summary>
    [Serializable]
    public class GaldaRelPracticeWebTextCollection : NGWebArrayList<GaldaRelPracticeWebText>
    {
        public GaldaRelPracticeWebTextCollection()
        { }

        public GaldaRelPracticeWebTextCollection(ClientDatabaseConnection cdb, string nxPracticeId, GaldaRelPracticeWebTextItems item)
            : base(cdb, "SELECT * FROM practice_web_text WHERE nx_practice_id = @nx_practice_id AND text_id = @text_id AND (delete_ind = 'N' OR delete_ind IS NULL)",
                new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@text_id", (int)item))
        { }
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
    /// <summary>Personal health record documents a patient posts to the portal (table nx_phr_document).</summary>
    public partial class PHRDocument : NGWebObject, IDisposable
    {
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
