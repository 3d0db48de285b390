using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;

namespace GalraNo.Interfaces.Common.Audit
{
    /// <summary>The kinds of audited event; each gives the event id, action and event type.</summary>
    public enum AuditMessageType
    {
        ApplicationStart,
        ApplicationStop,
        Login,
        Logout,
        NodeAuthenticationFailure,
        Export,
        Import,
        Query,
        PdqQuery,
        PatientRecord,
        PIXQuery
    }

    /// <summary>
    /// Builds one RFC 3881 audit message: the event (id, action, time, outcome, type), the active
    /// participants, the auditing system and the participant objects. Get() gives it as XML.
    /// </summary>
    public class AuditMessageFormatter
    {
        private static readonly XmlSerializer Serializer = new XmlSerializer(typeof(AuditMessage));

        protected readonly AuditMessageType auditMessageType;
        protected readonly bool success;
        protected readonly string userId;
        protected readonly string enterpriseId;
        protected readonly string processName;
        protected readonly Hl7Version hl7Version;

        private readonly List<AuditMessageActiveParticipant> activeParticipants = new List<AuditMessageActiveParticipant>();
        private readonly List<ParticipantObjectIdentificationType> participantObjects = new List<ParticipantObjectIdentificationType>();

        public AuditMessageFormatter(IEventIdFormatter eventIdFormatter, IEventTypeCodeFormatter eventTypeCodeFormatter,
            IRoleIdCodeFactory roleIdCodeFactory, IParticipantObjectIdTypeCodeFormatter participantObjectIdTypeCodeFormatter,
            AuditMessageType auditMessageType, bool success, string userId, string enterpriseId, string processName)
        {
            EventIdFormatter = eventIdFormatter;
            EventTypeCodeFormatter = eventTypeCodeFormatter;
            RoleIdCodeFactory = roleIdCodeFactory;
            ParticipantObjectIdTypeCodeFormatter = participantObjectIdTypeCodeFormatter;
            this.auditMessageType = auditMessageType;
            this.success = success;
            this.userId = userId;
            this.enterpriseId = enterpriseId;
            this.processName = processName;
        }

        public AuditMessageFormatter(AuditMessageType auditMessageType, bool success, string userId, string enterpriseId, string processName)
            : this(new EventIdFormatter(), new EventTypeCodeFormatter(), new RoleIdCodeFactory(), new ParticipantObjectIdTypeCodeFormatter(),
                   auditMessageType, success, userId, enterpriseId, processName)
        {
        }

        public AuditMessageFormatter(AuditMessageType auditMessageType, bool success, string userId, string enterpriseId, string processName,
            string unused, Hl7Version hl7Version)
            : this(auditMessageType, success, userId, enterpriseId, processName)
        {
            this.hl7Version = hl7Version;
        }

        public IEventIdFormatter EventIdFormatter { get; set; }
        public IEventTypeCodeFormatter EventTypeCodeFormatter { get; set; }
        public IRoleIdCodeFactory RoleIdCodeFactory { get; set; }
        public IParticipantObjectIdTypeCodeFormatter ParticipantObjectIdTypeCodeFormatter { get; set; }

        /// <summary>The message Build made.</summary>
        public AuditMessage AuditMessage { get; private set; }

        /// <summary>Builds the message and gives it as XML.</summary>
        public string Get()
        {
            Build();
            var settings = new XmlWriterSettings { OmitXmlDeclaration = true, Encoding = new UTF8Encoding(false) };
            var namespaces = new XmlSerializerNamespaces();
            namespaces.Add(string.Empty, string.Empty);
            using (var writer = new StringWriter())
            using (var xmlWriter = XmlWriter.Create(writer, settings))
            {
                Serializer.Serialize(xmlWriter, AuditMessage, namespaces);
                xmlWriter.Flush();
                return writer.ToString();
            }
        }

        public void Build()
        {
            activeParticipants.Clear();
            participantObjects.Clear();
            AuditMessage = new AuditMessage { EventIdentification = BuildEventIdentification() };
            BuildParticipants();
            AuditMessage.ActiveParticipant = activeParticipants.ToArray();
            AuditMessage.AuditSourceIdentification = new[]
            {
                new AuditSourceIdentificationType { AuditSourceID = processName, AuditEnterpriseSiteID = enterpriseId }
            };
            AuditMessage.ParticipantObjectIdentification = participantObjects.Count == 0 ? null : participantObjects.ToArray();
        }

        /// <summary>The transaction named as the event type; null for events that name none.</summary>
        protected virtual ItiTransaction? Transaction
        {
            get
            {
                switch (auditMessageType)
                {
                    case AuditMessageType.Query: return ItiTransaction.Query;
                    case AuditMessageType.PdqQuery: return IsHl7V3 ? ItiTransaction.PdqQueryV3 : ItiTransaction.PdqQuery;
                    case AuditMessageType.PIXQuery: return IsHl7V3 ? ItiTransaction.PixQueryV3 : ItiTransaction.PixQuery;
                    case AuditMessageType.PatientRecord: return IsHl7V3 ? ItiTransaction.PatientIdentityFeedV3 : ItiTransaction.PatientConfirmation;
                    default: return null;
                }
            }
        }

        protected virtual EventIdentificationTypeEventActionCode ActionCode
        {
            get
            {
                switch (auditMessageType)
                {
                    case AuditMessageType.Export: return EventIdentificationTypeEventActionCode.R;
                    case AuditMessageType.Import:
                    case AuditMessageType.PatientRecord: return EventIdentificationTypeEventActionCode.C;
                    default: return EventIdentificationTypeEventActionCode.E;
                }
            }
        }

        protected bool IsHl7V3
        {
            get { return hl7Version == Hl7Version.V3 || hl7Version == Hl7Version.Version3 || hl7Version == Hl7Version.v2005; }
        }

        private EventIdentificationType BuildEventIdentification()
        {
            EventIdDicomType eventId;
            EventTypeDicomType? eventType = null;
            switch (auditMessageType)
            {
                case AuditMessageType.ApplicationStart: eventId = EventIdDicomType.Application; eventType = EventTypeDicomType.ApplicationStart; break;
                case AuditMessageType.ApplicationStop: eventId = EventIdDicomType.Application; eventType = EventTypeDicomType.ApplicationStop; break;
                case AuditMessageType.Login: eventId = EventIdDicomType.UserAuthentication; eventType = EventTypeDicomType.UserLogin; break;
                case AuditMessageType.Logout: eventId = EventIdDicomType.UserAuthentication; eventType = EventTypeDicomType.UserLogout; break;
                case AuditMessageType.NodeAuthenticationFailure: eventId = EventIdDicomType.SecurityAlert; eventType = EventTypeDicomType.NodeAuthenticationFailure; break;
                case AuditMessageType.Export: eventId = EventIdDicomType.ApplicationExport; break;
                case AuditMessageType.Import: eventId = EventIdDicomType.Import; break;
                case AuditMessageType.Query:
                case AuditMessageType.PdqQuery:
                case AuditMessageType.PIXQuery: eventId = EventIdDicomType.Query; break;
                case AuditMessageType.PatientRecord: eventId = EventIdDicomType.PatientRecord; break;
                default: throw new Exception("Unknown audit message type " + auditMessageType);
            }

            EventIdFormatter.Fill(eventId);
            var identification = new EventIdentificationType
            {
                EventID = EventIdFormatter.CodedValueType,
                EventActionCode = ActionCode,
                EventActionCodeSpecified = true,
                EventDateTime = DateTime.UtcNow,
                EventOutcomeIndicator = success
                    ? EventIdentificationTypeEventOutcomeIndicator.Item0
                    : EventIdentificationTypeEventOutcomeIndicator.Item8
            };

            if (eventType.HasValue)
            {
                EventTypeCodeFormatter.Fill(eventType.Value);
                identification.EventTypeCode = new[] { EventTypeCodeFormatter.CodedValueType };
            }
            else if (Transaction.HasValue)
            {
                EventTypeCodeFormatter.Fill(Transaction.Value);
                identification.EventTypeCode = new[] { EventTypeCodeFormatter.CodedValueType };
            }

            return identification;
        }

        /// <summary>Adds the event's participants: this application and the user who asked for it.</summary>
        protected virtual void BuildParticipants()
        {
            AddSource(true);
            AddHumanRequestor();
        }

        /// <summary>This application: process@machine, the machine name, its IP address.</summary>
        protected void AddSource(bool isRequestor, RoleIdDicomType? role = null)
        {
            AddParticipant(string.Format("{0}@{1}", Process.GetCurrentProcess().Id, Environment.MachineName),
                Utils.GetMachineName(), isRequestor, Utils.GetIPAddress(), role);
        }

        protected void AddHumanRequestor()
        {
            activeParticipants.Add(new AuditMessageActiveParticipant { UserID = userId, UserIsRequestor = true });
        }

        /// <summary>The other end: its address, named by the process that talked to it.</summary>
        protected void AddDestination(string destinationUrl, bool isRequestor, RoleIdDicomType? role = null)
        {
            AddParticipant(destinationUrl, processName, isRequestor, destinationUrl, role);
        }

        protected void AddParticipant(string participantUserId, string alternativeUserId, bool isRequestor, string networkAccessPointId,
            RoleIdDicomType? role)
        {
            var participant = new AuditMessageActiveParticipant
            {
                UserID = participantUserId,
                AlternativeUserID = alternativeUserId,
                UserIsRequestor = isRequestor,
                NetworkAccessPointID = networkAccessPointId,
                NetworkAccessPointTypeCode = AuditMessageActiveParticipantNetworkAccessPointTypeCode.Item2,
                NetworkAccessPointTypeCodeSpecified = true
            };
            if (role.HasValue && RoleIdCodeFactory != null)
            {
                participant.RoleIDCode = new[] { RoleIdCodeFactory.CreateRoleIdCode(role.Value) };
            }
            activeParticipants.Add(participant);
        }

        protected ParticipantObjectIdentificationType AddPatient(string formattedEmpi)
        {
            return AddParticipantObject(formattedEmpi,
                ParticipantObjectIdentificationTypeParticipantObjectTypeCode.Item1,
                ParticipantObjectIdentificationTypeParticipantObjectTypeCodeRole.Item1,
                Codes.Create("2", "Patient Number", "RFC-3881"));
        }

        protected void AddSubmissionSet(string submissionSetOid)
        {
            AddParticipantObject(submissionSetOid,
                ParticipantObjectIdentificationTypeParticipantObjectTypeCode.Item2,
                ParticipantObjectIdentificationTypeParticipantObjectTypeCodeRole.Item20,
                Codes.Create("urn:uuid:a54d6aa5-d40d-43f9-88c5-b4633d873bdd", "submission set classificationNode", "IHE XDS Metadata"));
        }

        /// <summary>The query sent, under the transaction's code; its text as bytes.</summary>
        protected void AddQuery(string queryId, ItiTransaction transaction, byte[] query)
        {
            ParticipantObjectIdTypeCodeFormatter.Fill(transaction);
            var queryObject = AddParticipantObject(queryId,
                ParticipantObjectIdentificationTypeParticipantObjectTypeCode.Item2,
                ParticipantObjectIdentificationTypeParticipantObjectTypeCodeRole.Item24,
                ParticipantObjectIdTypeCodeFormatter.CodedValueType);
            queryObject.Item = query;
            queryObject.ItemElementName = ItemChoiceType1.ParticipantObjectQuery;
        }

        protected ParticipantObjectIdentificationType AddDocument(string documentId, string repositoryUniqueId, string homeCommunityId)
        {
            var document = AddParticipantObject(documentId,
                ParticipantObjectIdentificationTypeParticipantObjectTypeCode.Item2,
                ParticipantObjectIdentificationTypeParticipantObjectTypeCodeRole.Item3,
                Codes.Create("9", "Report Number", "RFC-3881"));
            document.ParticipantObjectDetail = new[]
            {
                new TypeValuePairType { type = "Repository Unique Id", value = Encoding.Default.GetBytes(repositoryUniqueId ?? string.Empty) },
                new TypeValuePairType { type = "ihe:homeCommunityID", value = Encoding.Default.GetBytes(homeCommunityId ?? string.Empty) }
            };
            return document;
        }

        protected ParticipantObjectIdentificationType AddParticipantObject(string id,
            ParticipantObjectIdentificationTypeParticipantObjectTypeCode typeCode,
            ParticipantObjectIdentificationTypeParticipantObjectTypeCodeRole role,
            CodedValueType idTypeCode)
        {
            var participantObject = new ParticipantObjectIdentificationType
            {
                ParticipantObjectID = id,
                ParticipantObjectTypeCode = typeCode,
                ParticipantObjectTypeCodeSpecified = true,
                ParticipantObjectTypeCodeRole = role,
                ParticipantObjectTypeCodeRoleSpecified = true,
                ParticipantObjectIDTypeCode = idTypeCode
            };
            participantObjects.Add(participantObject);
            return participantObject;
        }
    }
}
