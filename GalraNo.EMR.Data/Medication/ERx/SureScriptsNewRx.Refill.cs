using System;
using System.Globalization;
using System.Xml;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Erx;
using GalraNo.Erx.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.EMR.Data.Medication.ERx
{
    /// <summary>
    /// The answer to a pharmacy's refill request: approved (with the refills granted) or denied (with the
    /// reason), sent as a RefillResponse to the request's sender, relating to the request, and queued for the
    /// export processor with a row in the message history.
    /// </summary>
    public partial class SureScriptsNewRx
    {
        /// <summary>A retail message in the current retail routing schema.</summary>
        public SureScriptsNewRx()
            : this(GalraNo.Erx.Enrollment.enumEnrollmentType.RETAIL, Utility.CURRENT_SCHEMA_RETAIL_ROUTING)
        {
        }

        private XmlElement m_response;
        private DateTime m_refillSentDateTime = DateTime.MinValue;
        private string m_refillMessageId = string.Empty;
        private string m_refillMedPrescribedNote = string.Empty;

        public string EnterpriseID { get { return m_enterpriseId; } set { m_enterpriseId = value ?? string.Empty; } }
        public string PracticeID { get { return m_practiceId; } set { m_practiceId = value ?? string.Empty; } }
        public string PersonID { get; set; }
        public string ProviderID { get; set; }
        public string PharmacyID { get { return m_pharmacyId; } set { m_pharmacyId = value ?? string.Empty; } }
        /// <summary>The id of the response (set by the caller before it is sent).</summary>
        public string ResponseHeaderID { get; set; }
        /// <summary>The chart medication the response renews.</summary>
        public string OrderId { get; set; }
        public string SupervisingProviderID { get; set; }
        public bool RequireSupervisor { get; set; }
        /// <summary>The response was signed (a controlled substance).</summary>
        public bool IsSigned { get; set; }
        /// <summary>When and under which message id the last response was sent.</summary>
        public DateTime RefillSentDateTime { get { return m_refillSentDateTime; } }
        public string RefillMessageID { get { return m_refillMessageId; } }
        /// <summary>The prescriber's note on the medication of the request the last response answered.</summary>
        public string RefillMedPrecribedNote { get { return m_refillMedPrescribedNote; } }

        private XmlElement Response
        {
            get
            {
                if (m_response == null)
                    m_response = Child(Child(Child((XmlElement)m_body.ParentNode, "RefillResponse"), "Response"), "Approved");
                return m_response;
            }
        }

        /// <summary>Approves the refill with the refills granted (notesRequired: the count differs from the request); false when the count is no number.</summary>
        public bool ApproveRefill(string refillsGranted, bool notesRequired, enumSureScriptRefillType type)
        {
            return ApproveRefill(refillsGranted, notesRequired, type, null);
        }

        public bool ApproveRefill(string refillsGranted, bool notesRequired, enumSureScriptRefillType type, string notes)
        {
            int n;
            if (!int.TryParse(refillsGranted, NumberStyles.Integer, CultureInfo.InvariantCulture, out n) || n < 0)
                return false;
            XmlElement response = (XmlElement)Response.ParentNode;
            response.RemoveAll();
            m_response = Append(response, type == enumSureScriptRefillType.RenewWithChange ? "ApprovedWithChanges" : "Approved", null);
            if (!string.IsNullOrEmpty(notes))
                Append(m_response, "Note", notes);
            XmlElement refills = Child(Child((XmlElement)response.ParentNode, "MedicationPrescribed"), "Refills");
            Child(refills, "Qualifier").InnerText = "R";
            Child(refills, "Value").InnerText = n.ToString(CultureInfo.InvariantCulture);
            return true;
        }

        public void DenyRefill(enumSureScriptsDenyReason reason)
        {
            DenyRefill(reason, null);
        }

        public void DenyRefill(enumSureScriptsDenyReason reason, string notes)
        {
            XmlElement response = (XmlElement)Response.ParentNode;
            response.RemoveAll();
            m_response = Append(response, "Denied", null);
            Append(m_response, "ReasonCode", reason.ToString());
            if (!string.IsNullOrEmpty(notes))
                Append(m_response, "DenialReason", notes);
        }

        /// <summary>The response's medication takes today as its effective date (schedule II).</summary>
        public void AddEffectiveDateRefillResponse()
        {
            XmlElement med = Child(Child((XmlElement)m_body.ParentNode, "RefillResponse"), "MedicationPrescribed");
            Child(med, "EffectiveDate").InnerText = DateTime.Today.ToString("yyyyMMdd", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Sends the response to the request of that message id (surescripts_msg_import): to its sender, from its
        /// addressee, relating to it, with its parties and medication. False when the request is not there or the
        /// response could not be queued.
        /// </summary>
        public bool SubmitRefillResponse(string requestMessageId)
        {
            return SubmitRefillResponse(requestMessageId, false);
        }

        public bool SubmitRefillResponse(string requestMessageId, bool isControlledSubstance)
        {
            string request = null;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT message FROM surescripts_msg_import WHERE message_id = @message_id", client,
                new SmartParam("@message_id", requestMessageId)))
            {
                if (table.Count > 0)
                    request = table[0]["message"].GetString();
            }
            if (string.IsNullOrEmpty(request))
                return false;

            XmlDocument requestDoc = new XmlDocument();
            requestDoc.LoadXml(request);
            XmlNamespaceManager ns = new XmlNamespaceManager(requestDoc.NameTable);
            ns.AddNamespace("s", Ns);
            XmlElement refillRequest = (XmlElement)requestDoc.SelectSingleNode("//s:Body/s:RefillRequest", ns);
            if (refillRequest == null)
                return false;
            XmlNode note = refillRequest.SelectSingleNode("s:MedicationPrescribed/s:Note", ns);
            m_refillMedPrescribedNote = note == null ? string.Empty : note.InnerText;

            m_refillMessageId = string.IsNullOrEmpty(ResponseHeaderID) ? Guid.NewGuid().ToString("N").ToUpperInvariant() : ResponseHeaderID;
            m_refillSentDateTime = DateTime.UtcNow;
            XmlNode from = requestDoc.SelectSingleNode("//s:Header/s:From", ns);
            XmlNode to = requestDoc.SelectSingleNode("//s:Header/s:To", ns);
            Child(m_header, "To").InnerText = from == null ? string.Empty : from.InnerText;
            Child(m_header, "From").InnerText = to == null ? string.Empty : to.InnerText;
            Child(m_header, "MessageID").InnerText = m_refillMessageId;
            Child(m_header, "RelatesToMessageID").InnerText = requestMessageId;
            Child(m_header, "SentTime").InnerText = m_refillSentDateTime.ToString("yyyy-MM-ddTHH:mm:ss.fZ", CultureInfo.InvariantCulture);

            // The response carries the request's parties and prescribed medication; what the prescriber set on the
            // response (refills, effective date) stays.
            XmlElement body = (XmlElement)m_body.ParentNode;
            XmlElement response = Child(body, "RefillResponse");
            XmlElement responseMed = Child(response, "MedicationPrescribed");
            foreach (XmlNode part in refillRequest.ChildNodes)
            {
                XmlElement e = part as XmlElement;
                if (e == null || e.LocalName == "MedicationDispensed" || e.LocalName == "Response")
                    continue;
                if (e.LocalName == "MedicationPrescribed")
                {
                    foreach (XmlNode n in e.ChildNodes)
                    {
                        if (n is XmlElement && Find(responseMed, n.LocalName) == null)
                            responseMed.AppendChild(m_doc.ImportNode(n, true));
                    }
                    continue;
                }
                if (Find(response, e.LocalName) == null)
                    response.InsertBefore(m_doc.ImportNode(e, true), response.FirstChild);
            }
            if (!string.IsNullOrEmpty(OrderId))
                Child(m_header, "PrescriberOrderNumber").InnerText = OrderId;

            body.RemoveChild(m_body);
            string message = m_doc.OuterXml;
            body.InsertBefore(m_body, body.FirstChild);

            using (ClientDatabaseConnection db = new ClientDatabaseConnection())
            {
                if (!Utility.WriteMessageToDB(message, enumMessageType.RefillResponse, m_refillMessageId, "P", m_userId, db))
                    return false;
                int prescriber;
                int.TryParse(m_userId, out prescriber);
                Utility.AddToHistoryTable(m_enrollmentType, message, m_refillMessageId, m_userId, m_pharmacyId, ProviderID ?? string.Empty,
                    PersonID ?? string.Empty, OrderId ?? string.Empty, m_enterpriseId, m_practiceId, prescriber, false, db);
            }
            return true;
        }

        private static XmlElement Find(XmlElement parent, string name)
        {
            foreach (XmlNode n in parent.ChildNodes)
                if (n is XmlElement && n.LocalName == name) return (XmlElement)n;
            return null;
        }
    }
}
