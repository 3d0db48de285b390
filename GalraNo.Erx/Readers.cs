// The e-prescribing message library: the readers and writers of each SCRIPT message kind, and
// the identifier that tells a message's kind and header from its text.
using System;
using System.IO;
using System.Xml;
using GalraNo.Erx.Data;

namespace GalraNo.Erx
{
    /// <summary>Tells the kind and header of a message from its text.</summary>
    public class MessageIdentifier
    {
        readonly XmlDocument mDoc;

        /// <summary>Set for an X12 interchange: the mail-order network's reply to an eligibility request (a 271, or the 997/999 rejecting it).</summary>
        readonly bool mX12;

        public MessageIdentifier(string message)
        {
            mX12 = (message ?? string.Empty).TrimStart().StartsWith("ISA", StringComparison.Ordinal);
            if (!mX12)
                mDoc = MessageXml.Load(message);
        }

        public enumMessageType GetMessageType()
        {
            if (mX12) return enumMessageType.RX_BENEFIT_RESPONSE;
            XmlElement body = MessageXml.Body(mDoc);
            if (body == null) return enumMessageType.unrecognized;
            return Utility.MessageTypeOf(body.LocalName);
        }

        public RoutingInfo GetMessageHeader(enumMessageSchema schema)
        {
            return MessageXml.ReadHeader(mDoc);
        }

        public string GetMessageHeaderValue(string name, enumMessageSchema schema)
        {
            return MessageXml.Text(MessageXml.Find(mDoc.DocumentElement, "Header"), name);
        }
    }

    public abstract class MessageReaderBase
    {
        protected readonly enumMessageSchema mSchema;

        protected MessageReaderBase(enumMessageSchema schema)
        {
            mSchema = schema;
        }
    }

    public class CommunicationMessageReader : MessageReaderBase
    {
        public CommunicationMessageReader(enumMessageSchema schema) : base(schema) { }

        /// <summary>A reader for a message of that enrollment (its schema is the message's own).</summary>
        public CommunicationMessageReader(GalraNo.Erx.Enrollment.enumEnrollmentType enrollmentType) : base(enumMessageSchema.Unknown) { }

        public CommunicationMessage GetCommunicationMessage(string message)
        {
            XmlDocument doc = MessageXml.Load(message);
            XmlElement body = MessageXml.Body(doc);
            CommunicationMessage m = new CommunicationMessage();
            m.Header = MessageXml.ReadHeader(doc);
            m.MessageType = body == null ? enumMessageType.unrecognized : Utility.MessageTypeOf(body.LocalName);
            m.Code = MessageXml.Text(body, "Code");
            m.DescriptionCode = MessageXml.Text(body, "DescriptionCode");
            m.Description = MessageXml.Text(body, "Description");
            return m;
        }
    }

    public class CommunicationMessageWriter : MessageReaderBase
    {
        public CommunicationMessageWriter(enumMessageSchema schema) : base(schema) { }

        public string WriteXML(CommunicationMessage message)
        {
            StringWriter sw = new StringWriter();
            XmlWriter w = MessageXml.Start(sw, mSchema, message.Header);
            w.WriteStartElement(Utility.ElementOf(message.MessageType), MessageXml.Namespace);
            w.WriteElementString("Code", MessageXml.Namespace, message.Code);
            if (!string.IsNullOrEmpty(message.DescriptionCode)) w.WriteElementString("DescriptionCode", MessageXml.Namespace, message.DescriptionCode);
            if (!string.IsNullOrEmpty(message.Description)) w.WriteElementString("Description", MessageXml.Namespace, message.Description);
            w.WriteEndElement();
            return MessageXml.Finish(sw, w);
        }
    }

    public class NewRxReader : MessageReaderBase
    {
        public NewRxReader(enumMessageSchema schema) : base(schema) { }

        /// <summary>A reader for a message of that enrollment (its schema is the message's own).</summary>
        public NewRxReader(GalraNo.Erx.Enrollment.enumEnrollmentType enrollmentType) : base(enumMessageSchema.Unknown) { }

        public NewRxRequest GetNewRxRequest(string message)
        {
            NewRxRequest r = new NewRxRequest();
            MessageXml.ReadRequest(MessageXml.Load(message), r);
            return r;
        }
    }

    public class RxRefillRequestReader : MessageReaderBase
    {
        public RxRefillRequestReader(enumMessageSchema schema) : base(schema) { }

        /// <summary>A reader that takes the schema from the message it reads.</summary>
        public RxRefillRequestReader() : base(enumMessageSchema.Unknown) { }

        public RxRefillRequest GetRxRefillRequestReader(string message)
        {
            XmlDocument doc = MessageXml.Load(message);
            RxRefillRequest r = new RxRefillRequest();
            MessageXml.ReadRequest(doc, r);
            r.MedicationDispensed = MessageXml.ReadMedication(MessageXml.Body(doc), "MedicationDispensed");
            return r;
        }
    }

    public class RxRefillRequestWriter : MessageReaderBase
    {
        public RxRefillRequestWriter(enumMessageSchema schema) : base(schema) { }

        public string WriteXML(RxRefillRequest request)
        {
            StringWriter sw = new StringWriter();
            XmlWriter w = MessageXml.Start(sw, mSchema, request.Header);
            w.WriteStartElement("RefillRequest", MessageXml.Namespace);
            MessageXml.WriteParty(w, "Pharmacy", request.Pharmacy.PharmacyIDs, null, mSchema);
            if (!string.IsNullOrEmpty(request.Pharmacy.StoreName)) w.WriteElementString("StoreName", MessageXml.Namespace, request.Pharmacy.StoreName);
            w.WriteEndElement();
            MessageXml.WriteParty(w, "Prescriber", request.Prescriber.PrescriberIDs, request.Prescriber.Name, mSchema);
            w.WriteEndElement();
            MessageXml.WritePatient(w, request.Patient, mSchema);
            MessageXml.WriteMedication(w, "MedicationPrescribed", request.MedicationPrescribed, mSchema);
            MessageXml.WriteMedication(w, "MedicationDispensed", request.MedicationDispensed, mSchema);
            w.WriteEndElement();
            return MessageXml.Finish(sw, w);
        }
    }

    public class RxRefillResponseReader : MessageReaderBase
    {
        public RxRefillResponseReader(enumMessageSchema schema) : base(schema) { }

        public RxRefillResponse GetRxRefillResponse(string message)
        {
            XmlDocument doc = MessageXml.Load(message);
            RxRefillResponse r = new RxRefillResponse();
            MessageXml.ReadRequest(doc, r);
            r.ApprovalStatus = MessageXml.ReadApproval(MessageXml.Body(doc));
            return r;
        }
    }

    public class RxFillRequestReader : MessageReaderBase
    {
        public RxFillRequestReader(enumMessageSchema schema) : base(schema) { }

        public RxFillRequest GetRxFillRequest(string message)
        {
            XmlDocument doc = MessageXml.Load(message);
            RxFillRequest r = new RxFillRequest();
            MessageXml.ReadRequest(doc, r);
            r.ApprovalStatus = MessageXml.ReadApproval(MessageXml.Body(doc));
            return r;
        }
    }

    public class PrescriberEnrollmentRequestReader : MessageReaderBase
    {
        public PrescriberEnrollmentRequestReader(enumMessageSchema schema) : base(schema) { }

        public PrescriberEnrollmentRequest GetPrescriberEnrollmentRequest(string message, enumMessageType type)
        {
            PrescriberEnrollmentRequest r = new PrescriberEnrollmentRequest();
            Read(message, r);
            return r;
        }

        internal static void Read(string message, PrescriberEnrollmentRequest r)
        {
            XmlDocument doc = MessageXml.Load(message);
            XmlElement body = MessageXml.Body(doc);
            r.Header = MessageXml.ReadHeader(doc);
            r.Prescriber = MessageXml.ReadPrescriber(body);
            XmlElement dir = MessageXml.Find(body, "DirectoryInformation");
            r.DirecotryInfo.ServiceLevel = MessageXml.Text(dir, "ServiceLevel");
            r.DirecotryInfo.ActiveStartTime = MessageXml.Date(dir, "ActiveStartTime");
            r.DirecotryInfo.ActiveEndTime = MessageXml.Date(dir, "ActiveEndTime");
        }
    }

    public class PrescriberEnrollmentResponseReader : MessageReaderBase
    {
        public PrescriberEnrollmentResponseReader(enumMessageSchema schema) : base(schema) { }

        public PrescriberEnrollmentResponse GetPrescriberEnrollmentResponse(string message, enumMessageType type)
        {
            PrescriberEnrollmentResponse r = new PrescriberEnrollmentResponse();
            PrescriberEnrollmentRequestReader.Read(message, r);
            return r;
        }
    }

    public class EligibilityResponseReader : MessageReaderBase
    {
        public EligibilityResponseReader(enumMessageSchema schema) : base(schema) { }

        public EligibilityResponse GetEligibilityResponse(string message)
        {
            XmlDocument doc = MessageXml.Load(message);
            XmlElement body = MessageXml.Body(doc);
            EligibilityResponse r = new EligibilityResponse();
            r.Header = MessageXml.ReadHeader(doc);
            r.Patient = MessageXml.ReadPatient(body);
            r.Prescriber = MessageXml.ReadPrescriber(body);
            r.SDPI = MessageXml.Text(body, "SDPI");
            r.OrganizationName = MessageXml.Text(body, "OrganizationName");
            r.ResponseStatus.Approved = MessageXml.Find(MessageXml.Find(body, "Response"), "Approved") != null;
            return r;
        }
    }
}

namespace GalraNo.Erx.Data
{
    /// <summary>Reads a mail-order directory update of a prescriber.</summary>
    public class LanteToProviderUpdateReader
    {
        public LanteToProviderUpdateRequest GetLanteToProviderUpdateRequest(string message)
        {
            LanteToProviderUpdateRequest r = new LanteToProviderUpdateRequest();
            PrescriberEnrollmentRequestReader.Read(message, r);
            // No source gives the element that carries the action; it is read under the member's name
            // (the enum's names), and an update or add is assumed where there is none.
            enumBroadcastActionCode action;
            if (Enum.TryParse(MessageXml.Text(MessageXml.Body(MessageXml.Load(message)), "BroadcastActionCode"), out action))
                r.BroadcastActionCode = action;
            r.TransactionSupport = MessageXml.Text(MessageXml.Body(MessageXml.Load(message)), "TransactionSupport");
            return r;
        }
    }
}

namespace GalraNo.Erx
{
    using System.Collections.Generic;
    using System.Security.Cryptography;
    using System.Text;

    /// <summary>What the medication-history readers and writers share: contact numbers, payers, prescriber specialty.</summary>
    internal static class RxHistoryXml
    {
        // The SCRIPT communication qualifiers and the number kinds they stand for.
        static readonly KeyValuePair<string, enumSureScriptsCNType>[] Qualifiers =
        {
            new KeyValuePair<string, enumSureScriptsCNType>("TE", enumSureScriptsCNType.TEDynamicCommunicationChannel),
            new KeyValuePair<string, enumSureScriptsCNType>("FX", enumSureScriptsCNType.Fax),
            new KeyValuePair<string, enumSureScriptsCNType>("EM", enumSureScriptsCNType.ElectronicMail),
            new KeyValuePair<string, enumSureScriptsCNType>("WP", enumSureScriptsCNType.WorkPhone),
            new KeyValuePair<string, enumSureScriptsCNType>("HP", enumSureScriptsCNType.HomePhone),
            new KeyValuePair<string, enumSureScriptsCNType>("NP", enumSureScriptsCNType.NightPhone),
            new KeyValuePair<string, enumSureScriptsCNType>("BN", enumSureScriptsCNType.BusinessPhone),
            new KeyValuePair<string, enumSureScriptsCNType>("BP", enumSureScriptsCNType.Pager)
        };

        internal static ContactNumberCollection ReadNumbers(XmlElement party)
        {
            ContactNumberCollection numbers = new ContactNumberCollection();
            XmlElement list = MessageXml.Find(party, "CommunicationNumbers");
            if (list == null) return numbers;
            foreach (XmlNode n in list.ChildNodes)
            {
                XmlElement c = n as XmlElement;
                if (c == null || c.LocalName != "Communication") continue;
                string q = MessageXml.Text(c, "Qualifier");
                enumSureScriptsCNType type = enumSureScriptsCNType.Telephone;
                foreach (KeyValuePair<string, enumSureScriptsCNType> kv in Qualifiers)
                    if (kv.Key == q) type = kv.Value;
                numbers.Add(new ContactNumber { Number = MessageXml.Text(c, "Number"), Type = type });
            }
            return numbers;
        }

        internal static void WriteNumbers(XmlWriter w, ContactNumberCollection numbers)
        {
            if (numbers == null || numbers.Count == 0) return;
            w.WriteStartElement("CommunicationNumbers", MessageXml.Namespace);
            foreach (ContactNumber n in numbers)
            {
                string q = "TE";
                foreach (KeyValuePair<string, enumSureScriptsCNType> kv in Qualifiers)
                    if (kv.Value == n.Type) q = kv.Key;
                w.WriteStartElement("Communication", MessageXml.Namespace);
                w.WriteElementString("Number", MessageXml.Namespace, n.Number ?? string.Empty);
                w.WriteElementString("Qualifier", MessageXml.Namespace, q);
                w.WriteEndElement();
            }
            w.WriteEndElement();
        }

        internal static Prescriber ReadPrescriber(XmlElement parent)
        {
            Prescriber p = MessageXml.ReadPrescriber(parent);
            XmlElement e = MessageXml.Find(parent, "Prescriber");
            if (e == null) return p;
            p.ContactNumbers = ReadNumbers(e);
            p.Specialty = MessageXml.Text(e, "Specialty");
            p.SpecialtyCode = MessageXml.Text(e, "SpecialtyCode");
            return p;
        }

        internal static void WritePrescriber(XmlWriter w, Prescriber p, enumMessageSchema schema)
        {
            MessageXml.WriteParty(w, "Prescriber", p.PrescriberIDs, p.Name, schema);
            if (!string.IsNullOrEmpty(p.Specialty)) w.WriteElementString("Specialty", MessageXml.Namespace, p.Specialty);
            if (!string.IsNullOrEmpty(p.SpecialtyCode)) w.WriteElementString("SpecialtyCode", MessageXml.Namespace, p.SpecialtyCode);
            WriteNumbers(w, p.ContactNumbers);
            w.WriteEndElement();
        }

        internal static void WritePatient(XmlWriter w, erxPatient p, enumMessageSchema schema)
        {
            MessageXml.WriteParty(w, "Patient", p.PatientIds, p.Name, schema);
            if (p.Gender != enumGender._U) w.WriteElementString("Gender", MessageXml.Namespace, p.Gender.ToString().Substring(1));
            MessageXml.WriteDate(w, "DateOfBirth", p.DateOfBirth, schema);
            WriteNumbers(w, p.ContactNumbers);
            w.WriteEndElement();
        }

        internal static List<BenefitsCoordination> ReadBenefits(XmlElement body)
        {
            List<BenefitsCoordination> list = new List<BenefitsCoordination>();
            if (body == null) return list;
            foreach (XmlNode n in body.GetElementsByTagName("BenefitsCoordination", MessageXml.Namespace))
            {
                XmlElement e = (XmlElement)n;
                list.Add(new BenefitsCoordination
                {
                    PayerID = MessageXml.Text(e, "PayerIdentification/PayerID"),
                    PayerName = MessageXml.Text(e, "PayerName"),
                    CardholderID = MessageXml.Text(e, "CardholderID"),
                    EffectiveDate = MessageXml.Date(MessageXml.Find(e, "EffectiveDate"), "Date"),
                    ExpirationDate = MessageXml.Date(MessageXml.Find(e, "ExpirationDate"), "Date")
                });
            }
            return list;
        }

        internal static void WriteBenefits(XmlWriter w, List<BenefitsCoordination> list, enumMessageSchema schema)
        {
            foreach (BenefitsCoordination b in list)
            {
                w.WriteStartElement("BenefitsCoordination", MessageXml.Namespace);
                w.WriteStartElement("PayerIdentification", MessageXml.Namespace);
                w.WriteElementString("PayerID", MessageXml.Namespace, b.PayerID ?? string.Empty);
                w.WriteEndElement();
                if (!string.IsNullOrEmpty(b.PayerName)) w.WriteElementString("PayerName", MessageXml.Namespace, b.PayerName);
                if (!string.IsNullOrEmpty(b.CardholderID)) w.WriteElementString("CardholderID", MessageXml.Namespace, b.CardholderID);
                MessageXml.WriteDate(w, "EffectiveDate", b.EffectiveDate, schema);
                MessageXml.WriteDate(w, "ExpirationDate", b.ExpirationDate, schema);
                w.WriteEndElement();
            }
        }

        internal static string Hash(string message)
        {
            using (MD5 md5 = MD5.Create())
            {
                StringBuilder sb = new StringBuilder();
                foreach (byte b in md5.ComputeHash(Encoding.UTF8.GetBytes(message ?? string.Empty)))
                    sb.Append(b.ToString("X2"));
                return sb.ToString();
            }
        }
    }

    public class RxHistoryRequestReader : MessageReaderBase
    {
        public RxHistoryRequestReader(enumMessageSchema schema) : base(schema) { }

        public RxHistoryRequest GetRxHistoryRequest(string message)
        {
            XmlDocument doc = MessageXml.Load(message);
            XmlElement body = MessageXml.Body(doc);
            RxHistoryRequest r = new RxHistoryRequest();
            MessageXml.ReadRequest(doc, r);
            r.Prescriber = RxHistoryXml.ReadPrescriber(body);
            XmlElement patient = MessageXml.Find(body, "Patient");
            if (patient != null) r.Patient.ContactNumbers = RxHistoryXml.ReadNumbers(patient);
            r.BenefitsCoordination = RxHistoryXml.ReadBenefits(body);
            return r;
        }
    }

    /// <summary>Writes a medication-history request in the schema given.</summary>
    public class RxHistoryRequestXMLWriter : MessageReaderBase
    {
        public RxHistoryRequestXMLWriter(enumMessageSchema schema) : base(schema) { }

        public string WriteXML(RxHistoryRequest request)
        {
            StringWriter sw = new StringWriter();
            XmlWriter w = MessageXml.Start(sw, mSchema, request.Header);
            w.WriteStartElement("RxHistoryRequest", MessageXml.Namespace);
            RxHistoryXml.WritePrescriber(w, request.Prescriber, mSchema);
            RxHistoryXml.WritePatient(w, request.Patient, mSchema);
            RxHistoryXml.WriteBenefits(w, request.BenefitsCoordination, mSchema);
            w.WriteEndElement();
            return MessageXml.Finish(sw, w);
        }
    }

    public class RxHistoryResponseReader : MessageReaderBase
    {
        public RxHistoryResponseReader(enumMessageSchema schema) : base(schema) { }

        /// <summary>The history: Approved (with its reason code) or not, the payers, and each medication dispensed with its prescriber.</summary>
        public RxHistoryResponse GetRxHistoryResponse(string message)
        {
            XmlDocument doc = MessageXml.Load(message);
            XmlElement body = MessageXml.Body(doc);
            RxHistoryResponse r = new RxHistoryResponse();
            r.Header = MessageXml.ReadHeader(doc);
            r.Patient = MessageXml.ReadPatient(body);
            XmlElement patient = MessageXml.Find(body, "Patient");
            if (patient != null) r.Patient.ContactNumbers = RxHistoryXml.ReadNumbers(patient);
            r.Prescriber = RxHistoryXml.ReadPrescriber(body);
            XmlElement approved = MessageXml.Find(body, "Response/Approved");
            r.ResponseStatus.Approved = approved != null;
            r.ResponseStatus.ApprovalReasonCode = approved == null ? string.Empty : MessageXml.Text(approved, "ReasonCode");
            r.BenefitsCoordination = RxHistoryXml.ReadBenefits(body);
            if (body != null)
                foreach (XmlNode n in body.GetElementsByTagName("MedicationDispensed", MessageXml.Namespace))
                {
                    r.Medications.Add(ReadOne((XmlElement)n));
                }
            r.MessageHash = RxHistoryXml.Hash(message);
            return r;
        }

        private static DispensedMedication ReadOne(XmlElement e)
        {
            // ReadMedication looks the element up by name under a parent: wrap the element's own
            // content in a parent of its own so that each medication is read, not the first.
            XmlDocument one = new XmlDocument();
            XmlElement root = one.CreateElement("Body", MessageXml.Namespace);
            one.AppendChild(root);
            root.AppendChild(one.ImportNode(e, true));
            Medication read = MessageXml.ReadMedication(root, "MedicationDispensed");
            DispensedMedication d = new DispensedMedication
            {
                DrugDescription = read.DrugDescription,
                DrugCoded = read.DrugCoded,
                Quantity = read.Quantity,
                DaysSupplied = read.DaysSupplied,
                Directions = read.Directions,
                Note = read.Note,
                Refills = read.Refills,
                SubstitutionAllowed = read.SubstitutionAllowed,
                WrittenDate = read.WrittenDate,
                LastFillDate = read.LastFillDate
            };
            d.DrugCoded.DrugDBCode = MessageXml.Text(e, "DrugCoded/DrugDBCode");
            d.DrugCoded.DrugDBCodeQualifier = MessageXml.Text(e, "DrugCoded/DrugDBCodeQualifier");
            d.Prescriber = RxHistoryXml.ReadPrescriber(e);
            return d;
        }
    }

    /// <summary>Writes a medication history in the schema given.</summary>
    public class RxHistoryResponseWriter : MessageReaderBase
    {
        public RxHistoryResponseWriter(enumMessageSchema schema) : base(schema) { }

        public string WriteXML(RxHistoryResponse response)
        {
            StringWriter sw = new StringWriter();
            XmlWriter w = MessageXml.Start(sw, mSchema, response.Header);
            w.WriteStartElement("RxHistoryResponse", MessageXml.Namespace);
            w.WriteStartElement("Response", MessageXml.Namespace);
            if (response.ResponseStatus.Approved)
            {
                w.WriteStartElement("Approved", MessageXml.Namespace);
                if (!string.IsNullOrEmpty(response.ResponseStatus.ApprovalReasonCode))
                    w.WriteElementString("ReasonCode", MessageXml.Namespace, response.ResponseStatus.ApprovalReasonCode);
                w.WriteEndElement();
            }
            else
                w.WriteElementString("Denied", MessageXml.Namespace, string.Empty);
            w.WriteEndElement();
            RxHistoryXml.WritePrescriber(w, response.Prescriber, mSchema);
            RxHistoryXml.WritePatient(w, response.Patient, mSchema);
            RxHistoryXml.WriteBenefits(w, response.BenefitsCoordination, mSchema);
            foreach (DispensedMedication m in response.Medications)
            {
                MessageXml.WriteMedicationContent(w, "MedicationDispensed", m, mSchema);
                if (m.Prescriber.PrescriberIDs.Count > 0)
                    RxHistoryXml.WritePrescriber(w, m.Prescriber, mSchema);
                w.WriteEndElement();
            }
            w.WriteEndElement();
            return MessageXml.Finish(sw, w);
        }
    }

    /// <summary>
    /// Checks that a converted message is a SCRIPT message: well-formed XML with a Message root in the
    /// SCRIPT namespace. The SCRIPT schema files the check would also validate against are not here.
    /// </summary>
    public class XMLValidator
    {
        private readonly string m_Xml;

        public XMLValidator(string xml)
        {
            m_Xml = xml;
            LastError = string.Empty;
        }

        public string LastError { get; private set; }

        public bool ValidateXML()
        {
            try
            {
                XmlDocument doc = MessageXml.Load(m_Xml);
                if (doc.DocumentElement == null || doc.DocumentElement.LocalName != "Message" || doc.DocumentElement.NamespaceURI != MessageXml.Namespace)
                {
                    LastError = "Not a SCRIPT message.";
                    return false;
                }
                return true;
            }
            catch (XmlException ex)
            {
                LastError = ex.Message;
                return false;
            }
        }
    }
}
