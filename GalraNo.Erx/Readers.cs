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

        public MessageIdentifier(string message)
        {
            mDoc = MessageXml.Load(message);
        }

        public enumMessageType GetMessageType()
        {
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
