// The e-prescribing message library: helpers the SureScripts queue processors share (ids,
// addresses, dates, schema versions, the message history table and error descriptions).
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Xml;
using GalraNo.Data;
using GalraNo.Erx.Data;
using GalraNo.Erx.Enrollment;
using GalraNo.NextMD.Data;

namespace GalraNo.Erx
{
    public static partial class Utility
    {
        /// <summary>
        /// The message type GUID the mail-order integrator's messages are handled under. No source gives
        /// this constant; it is the GUID every portal message handler is registered under.
        /// </summary>
        public const string LANTETO_MESSAGE_TYPE_ID = "A008110D-5C45-4753-A286-0C88DAD7526A";

        /// <summary>The schema new retail prescriptions are written in (10.6).</summary>
        public const enumMessageSchema CURRENT_SCHEMA_RETAIL_ROUTING = enumMessageSchema.Version10_6;

        static readonly Dictionary<string, enumMessageSchema> Versions = new Dictionary<string, enumMessageSchema>
        {
            { "010", enumMessageSchema.newrx010 }, { "011", enumMessageSchema.newrx011 }, { "030", enumMessageSchema.newrx030 },
            { "1.0", enumMessageSchema.v1_0 }, { "10.6", enumMessageSchema.Version10_6 },
            { "2013.01", enumMessageSchema.Script2013_01 }, { "2014.01", enumMessageSchema.Script2014_01 }
        };

        static readonly Dictionary<string, enumMessageType> Elements = new Dictionary<string, enumMessageType>
        {
            { "Error", enumMessageType.RxError }, { "Verify", enumMessageType.Verified }
        };

        static readonly Dictionary<string, string> ErrorDescriptions = new Dictionary<string, string>
        {
            { "000", "Transaction successful" }, { "001", "Generic error" },
            { "002", "Unable to process transaction. Please resubmit." },
            { "005", "Unable to process transaction. Do not resubmit." },
            { "007", "Unable to identify based on information submitted" },
            { "008", "Message is a duplicate" }
        };

        /// <summary>The kind of a message from the name of the element under its Body.</summary>
        internal static enumMessageType MessageTypeOf(string element)
        {
            enumMessageType t;
            if (Elements.TryGetValue(element, out t)) return t;
            if (Enum.TryParse(element, out t)) return t;
            return enumMessageType.unrecognized;
        }

        /// <summary>The Body element name a message kind is written under.</summary>
        internal static string ElementOf(enumMessageType type)
        {
            switch (type)
            {
                case enumMessageType.RxError:
                case enumMessageType.Error: return "Error";
                case enumMessageType.Verified:
                case enumMessageType.RxVerification: return "Verify";
                default: return type.ToString();
            }
        }

        internal static string SchemaVersion(enumMessageSchema schema)
        {
            foreach (KeyValuePair<string, enumMessageSchema> kv in Versions)
                if (kv.Value == schema) return kv.Key;
            return "010";
        }

        /// <summary>The schema of a message, from the version attribute of its root.</summary>
        public static enumMessageSchema GetSchemaFileName(string message)
        {
            XmlDocument doc = MessageXml.Load(message);
            enumMessageSchema schema;
            if (Versions.TryGetValue(doc.DocumentElement.GetAttribute("version"), out schema)) return schema;
            return enumMessageSchema.Unknown;
        }

        /// <summary>A message id in the dashed GUID form the database keeps; other text as it is.</summary>
        public static string ToGuid(string id)
        {
            Guid g;
            if (Guid.TryParse((id ?? string.Empty).Trim(), out g)) return g.ToString("D").ToUpper(CultureInfo.InvariantCulture);
            return id ?? string.Empty;
        }

        /// <summary>A GUID in the undashed form SureScripts message ids take.</summary>
        public static string ToSSGuid(Guid id)
        {
            return id.ToString("N").ToUpper(CultureInfo.InvariantCulture);
        }

        /// <summary>An id in the undashed form; text that is no GUID as it is.</summary>
        public static string ToSSGuid(string id)
        {
            Guid g;
            if (Guid.TryParse((id ?? string.Empty).Trim(), out g)) return ToSSGuid(g);
            return id ?? string.Empty;
        }

        /// <summary>A new message id in the dashed form.</summary>
        public static string NewSSGuidD()
        {
            return Guid.NewGuid().ToString("D").ToUpper(CultureInfo.InvariantCulture);
        }

        public static bool IsGuid(string text, ref Guid value)
        {
            Guid g;
            if (!Guid.TryParse((text ?? string.Empty).Trim(), out g)) return false;
            value = g;
            return true;
        }

        public static string GetID(List<Identification> ids, enumSureScriptsIDType type)
        {
            foreach (Identification id in ids)
                if (id.IDType == type) return id.ID;
            return string.Empty;
        }

        /// <summary>The first number of the given type in the list ("" when there is none).</summary>
        public static string GetContactNumber(List<ContactNumber> numbers, enumSureScriptsCNType type)
        {
            if (numbers == null) return string.Empty;
            foreach (ContactNumber number in numbers)
                if (number.Type == type) return number.Number ?? string.Empty;
            return string.Empty;
        }

        /// <summary>The id part of a mailbox address: "mailto:1234567.ncpdp@surescripts.com" gives "1234567".</summary>
        public static string GetIDFromEMail(string address)
        {
            string s = (address ?? string.Empty).Trim();
            if (s.StartsWith("mailto:", StringComparison.OrdinalIgnoreCase)) s = s.Substring(7);
            int at = s.IndexOf('@');
            if (at >= 0) s = s.Substring(0, at);
            int dot = s.IndexOf('.');
            if (dot >= 0) s = s.Substring(0, dot);
            return s;
        }

        public static string SubString(string text, int start)
        {
            if (text == null || start >= text.Length) return string.Empty;
            return text.Substring(start);
        }

        public static string SubString(string text, int start, int length)
        {
            string s = SubString(text, start);
            return s.Length > length ? s.Substring(0, length) : s;
        }

        public static DateTime DefaultDate()
        {
            return DateTime.MinValue;
        }

        /// <summary>A date as the schema writes it: yyyyMMdd for newrx010, yyyy-MM-dd otherwise.</summary>
        public static string FormatDate(DateTime date, enumMessageSchema schema)
        {
            if (date == DefaultDate()) return string.Empty;
            return date.ToString(schema == enumMessageSchema.newrx010 ? "yyyyMMdd" : "yyyy-MM-dd", CultureInfo.InvariantCulture);
        }

        public static string GetErrorDescription(string descriptionCode)
        {
            string s;
            if (descriptionCode != null && ErrorDescriptions.TryGetValue(descriptionCode, out s)) return s;
            return string.Format(CultureInfo.CurrentCulture, "Unknown error code {0}", descriptionCode);
        }

        /// <summary>Shows a message to the user with an OK button and the given icon.</summary>
        public static System.Windows.Forms.DialogResult ShowMessageBox(string text, string caption, System.Windows.Forms.MessageBoxIcon icon)
        {
            return System.Windows.Forms.MessageBox.Show(text, caption, System.Windows.Forms.MessageBoxButtons.OK, icon);
        }

        public static void CatchHandler(Exception ex, string where)
        {
            Trace.WriteLine(string.Format(CultureInfo.CurrentCulture, "{0}: {1}", where, ex));
        }

        /// <summary>The provider enrolled under the SPI, else under the ENA id, else under the DEA number.</summary>
        public static string GetProviderID(string spi, string enaID, string dea, ClientDatabaseConnection db)
        {
            string[,] keys = { { "spi_nbr", spi }, { "epi", enaID }, { "dea_nbr", dea } };
            for (int i = 0; i < keys.GetLength(0); i++)
            {
                if (string.IsNullOrEmpty(keys[i, 1])) continue;
                SmartValue v = db.ExecuteSmartValue("SELECT provider_id FROM erx_provider_mstr WHERE " + keys[i, 0] + " = p1", new SmartParam("p1", keys[i, 1]));
                string id = v == null ? string.Empty : v.GetString();
                if (!string.IsNullOrEmpty(id)) return id;
            }
            return string.Empty;
        }

        /// <summary>Adds a row for a message to the message history.</summary>
        public static bool AddToHistoryTable(enumEnrollmentType type, string message, string messageID, string userID,
            string pharmacyID, string providerID, string personID, string medicationID, string enterpriseID, string practiceID,
            int prescriberID, bool freeStandingErrorInd, ClientDatabaseConnection db)
        {
            MessageIdentifier mid = new MessageIdentifier(message);
            return db.ExecuteNonQuery("INSERT INTO erx_message_history (message_id, erx_type, enrollment_type, message_type, request_message, pharmacy_id, provider_id, person_id, medication_id, enterprise_id, practice_id, prescriber_id, free_standing_error_ind, created_by, create_timestamp) " +
                "VALUES (p1, 'SURESCRIPTS', p2, p3, p4, p5, p6, p7, p8, p9, p10, p11, p12, p13, p14)",
                new SmartParam("p1", ToGuid(messageID)), new SmartParam("p2", type.ToString()), new SmartParam("p3", mid.GetMessageType().ToString()),
                new SmartParam("p4", message), new SmartParam("p5", pharmacyID), new SmartParam("p6", providerID), new SmartParam("p7", personID),
                new SmartParam("p8", medicationID), new SmartParam("p9", enterpriseID), new SmartParam("p10", practiceID),
                new SmartParam("p11", prescriberID), new SmartParam("p12", freeStandingErrorInd ? "Y" : "N"), new SmartParam("p13", userID),
                new SmartParam("p14", DateTime.Now)) > 0;
        }

        /// <summary>
        /// Keeps one message of a patient's medication history (part index of count) as it was received
        /// (table erx_med_history), with who sent it and the request it answers.
        /// </summary>
        public static bool AddMedHistory(string personID, int index, int count, string message, DateTime receivedDate, enumEnrollmentType type,
            string from, string relatesToMessageID, ClientDatabaseConnection db)
        {
            return db.ExecuteNonQuery("INSERT INTO erx_med_history (person_id, part_index, part_count, message, received_date, enrollment_type, sent_from, relates_to_message_id) " +
                "VALUES (p1, p2, p3, p4, p5, p6, p7, p8)",
                new SmartParam("p1", personID ?? string.Empty), new SmartParam("p2", index), new SmartParam("p3", count), new SmartParam("p4", message ?? string.Empty),
                new SmartParam("p5", receivedDate), new SmartParam("p6", type.ToString()), new SmartParam("p7", from ?? string.Empty),
                new SmartParam("p8", relatesToMessageID ?? string.Empty)) > 0;
        }

        /// <summary>Records the answer to a message on its history row.</summary>
        public static bool UpdateHistoryTable(string response, enumMessageType responseType, string messageID, string userID,
            bool freeStandingErrorInd, ClientDatabaseConnection db)
        {
            return db.ExecuteNonQuery("UPDATE erx_message_history SET response_message = p1, response_type = p2, free_standing_error_ind = p3, modified_by = p4, modify_timestamp = p5 WHERE message_id = p6",
                new SmartParam("p1", response), new SmartParam("p2", responseType.ToString()), new SmartParam("p3", freeStandingErrorInd ? "Y" : "N"),
                new SmartParam("p4", userID), new SmartParam("p5", DateTime.Now), new SmartParam("p6", ToGuid(messageID))) > 0;
        }

        /// <summary>Queues an outgoing message for the export processor with the given status.</summary>
        public static bool WriteMessageToDB(string message, enumMessageType type, string messageID, string status, string userID, ClientDatabaseConnection db)
        {
            return db.ExecuteNonQuery("INSERT INTO surescripts_msg_export (message_id, message_type, message, status, created_by, create_timestamp) VALUES (p1, p2, p3, p4, p5, p6)",
                new SmartParam("p1", messageID), new SmartParam("p2", type.ToString()), new SmartParam("p3", message),
                new SmartParam("p4", status), new SmartParam("p5", userID), new SmartParam("p6", DateTime.Now)) > 0;
        }

        /// <summary>Gives a NewRx's prescribed medication a product code (the one given, else the
        /// single match of its description) where it has none.</summary>
        public static string AddNDCToNewRx(string message, enumMessageSchema schema, string ndc, ClientDatabaseConnection db)
        {
            XmlDocument doc = MessageXml.Load(message);
            XmlElement med = MessageXml.Find(MessageXml.Body(doc), "MedicationPrescribed");
            if (med == null || MessageXml.Text(med, "DrugCoded/ProductCode").Length > 0) return message;
            if (string.IsNullOrEmpty(ndc))
            {
                System.Data.DataSet found = new MedParse().FindMed(MessageXml.Text(med, "DrugDescription"), db);
                if (found.Tables[0].Rows.Count != 1) return message;
                ndc = found.Tables[0].Rows[0]["ndc_id"].ToString();
            }
            XmlElement coded = MessageXml.Find(med, "DrugCoded");
            if (coded == null)
            {
                coded = doc.CreateElement("DrugCoded", med.NamespaceURI);
                XmlElement desc = MessageXml.Find(med, "DrugDescription");
                if (desc != null) med.InsertAfter(coded, desc); else med.PrependChild(coded);
            }
            XmlElement code = doc.CreateElement("ProductCode", med.NamespaceURI);
            code.InnerText = ndc;
            coded.PrependChild(code);
            return doc.OuterXml;
        }

        /// <summary>Gives each medication of a message that states no substitution code the
        /// default "0" (substitution allowed).</summary>
        public static string CheckSubstitutions(string message, enumMessageSchema schema, ClientDatabaseConnection db)
        {
            XmlDocument doc = MessageXml.Load(message);
            XmlElement body = MessageXml.Body(doc);
            if (body == null) return message;
            bool changed = false;
            foreach (string name in new[] { "MedicationPrescribed", "MedicationDispensed" })
            {
                XmlElement med = MessageXml.Find(body, name);
                if (med == null || MessageXml.Find(med, "Substitutions") != null) continue;
                XmlElement sub = doc.CreateElement("Substitutions", med.NamespaceURI);
                sub.InnerText = "0";
                med.AppendChild(sub);
                changed = true;
            }
            return changed ? doc.OuterXml : message;
        }
    }
}
