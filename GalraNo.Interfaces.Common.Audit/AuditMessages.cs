using System;
using System.Collections.Generic;
using System.Text;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;

namespace GalraNo.Interfaces.Common.Audit
{
    public class AuditApplicationStart : AuditMessageFormatter
    {
        public AuditApplicationStart(bool success, string userId, string enterpriseId, string processName)
            : base(AuditMessageType.ApplicationStart, success, userId, enterpriseId, processName)
        {
        }
    }

    public class AuditApplicationStop : AuditMessageFormatter
    {
        public AuditApplicationStop(bool success, string userId, string enterpriseId, string processName)
            : base(AuditMessageType.ApplicationStop, success, userId, enterpriseId, processName)
        {
        }
    }

    public class AuditUserLogin : AuditMessageFormatter
    {
        public AuditUserLogin(bool success, string userId, string enterpriseId, string processName)
            : base(AuditMessageType.Login, success, userId, enterpriseId, processName)
        {
        }
    }

    public class AuditUserLogout : AuditMessageFormatter
    {
        public AuditUserLogout(bool success, string userId, string enterpriseId, string processName)
            : base(AuditMessageType.Logout, success, userId, enterpriseId, processName)
        {
        }
    }

    /// <summary>A document consumer's registry stored query (ITI-18).</summary>
    public class AuditQueryForAvailableDocuments : AuditMessageFormatter
    {
        private readonly string destinationUrl;
        private readonly string formattedEmpi;
        private readonly string query;
        private readonly string storedQueryId;

        public AuditQueryForAvailableDocuments(bool success, string userId, string enterpriseId, string processName,
            string destinationUrl, string formattedEmpi, string query, string storedQueryId)
            : base(AuditMessageType.Query, success, userId, enterpriseId, processName)
        {
            this.destinationUrl = destinationUrl;
            this.formattedEmpi = formattedEmpi;
            this.query = query;
            this.storedQueryId = storedQueryId;
        }

        protected override void BuildParticipants()
        {
            AddSource(true, RoleIdDicomType.SourceRole);
            AddHumanRequestor();
            AddDestination(destinationUrl, false, RoleIdDicomType.DestinationRole);
            AddPatient(formattedEmpi);
            AddQuery(storedQueryId, ItiTransaction.RegistryStoredQuery_ITI_18, Encoding.ASCII.GetBytes(query ?? string.Empty));
        }
    }

    /// <summary>The registry's side of a stored query (ITI-18): the query arrives base64 encoded.</summary>
    public class AuditQueryForAvailableDocumentsForRegistry : AuditMessageFormatter
    {
        private readonly string sourceUrl;
        private readonly string formattedEmpi;
        private readonly string storedQueryId;
        private readonly string storedQueryXmlInBase64;

        public AuditQueryForAvailableDocumentsForRegistry(bool success, string userId, string enterpriseId, string processName,
            string sourceUrl, string formattedEmpi, string storedQueryId, string storedQueryXmlInBase64)
            : base(AuditMessageType.Query, success, userId, enterpriseId, processName)
        {
            this.sourceUrl = sourceUrl;
            this.formattedEmpi = formattedEmpi;
            this.storedQueryId = storedQueryId;
            this.storedQueryXmlInBase64 = storedQueryXmlInBase64;
        }

        protected override void BuildParticipants()
        {
            AddDestination(sourceUrl, true, RoleIdDicomType.SourceRole);
            AddHumanRequestor();
            AddSource(false, RoleIdDicomType.DestinationRole);
            AddPatient(formattedEmpi);
            AddQuery(storedQueryId, ItiTransaction.RegistryStoredQuery_ITI_18,
                string.IsNullOrEmpty(storedQueryXmlInBase64) ? new byte[0] : Convert.FromBase64String(storedQueryXmlInBase64));
        }
    }

    /// <summary>Documents retrieved from a repository (ITI-43), one object per document.</summary>
    public abstract class AuditRetrieveDocument : AuditMessageFormatter
    {
        private readonly string destinationUrl;
        private readonly string formattedEmpi;
        private readonly IEnumerable<string> documentIds;
        private readonly string homeCommunityId;
        private readonly string repositoryUniqueId;

        protected AuditRetrieveDocument(AuditMessageType type, bool success, string userId, string enterpriseId, string processName,
            string destinationUrl, string formattedEmpi, IEnumerable<string> documentIds, string homeCommunityId, string repositoryUniqueId)
            : base(type, success, userId, enterpriseId, processName)
        {
            this.destinationUrl = destinationUrl;
            this.formattedEmpi = formattedEmpi;
            this.documentIds = documentIds ?? new string[0];
            this.homeCommunityId = homeCommunityId;
            this.repositoryUniqueId = repositoryUniqueId;
        }

        protected override ItiTransaction? Transaction
        {
            get { return ItiTransaction.RetrieveDocumentSet; }
        }

        protected override void BuildParticipants()
        {
            AddDestination(destinationUrl, true, RoleIdDicomType.SourceRole);
            AddSource(false, RoleIdDicomType.DestinationRole);
            AddHumanRequestor();
            if (!string.IsNullOrEmpty(formattedEmpi)) AddPatient(formattedEmpi);
            foreach (var documentId in documentIds)
            {
                AddDocument(documentId, repositoryUniqueId, homeCommunityId);
            }
        }
    }

    public class AuditRetrieveDocumentForDocumentSource : AuditRetrieveDocument
    {
        public AuditRetrieveDocumentForDocumentSource(bool success, string userId, string enterpriseId, string processName,
            string destinationUrl, string formattedEmpi, IEnumerable<string> documentIds, string homeCommunityId, string repositoryUniqueId)
            : base(AuditMessageType.Import, success, userId, enterpriseId, processName, destinationUrl, formattedEmpi, documentIds,
                   homeCommunityId, repositoryUniqueId)
        {
        }
    }

    /// <summary>A submission set sent (Export) or received (Import) under one transaction.</summary>
    public abstract class AuditProvideAndRegister : AuditMessageFormatter
    {
        protected readonly string formattedEmpi;
        protected readonly string submissionSetOid;
        private readonly ItiTransaction transaction;

        protected AuditProvideAndRegister(AuditMessageType type, ItiTransaction transaction, bool success, string userId, string enterpriseId,
            string processName, string formattedEmpi, string submissionSetOid)
            : base(type, success, userId, enterpriseId, processName)
        {
            this.transaction = transaction;
            this.formattedEmpi = formattedEmpi;
            this.submissionSetOid = submissionSetOid;
        }

        protected override ItiTransaction? Transaction
        {
            get { return transaction; }
        }

        protected void AddPatientAndSubmissionSet()
        {
            AddPatient(formattedEmpi);
            AddSubmissionSet(submissionSetOid);
        }
    }

    /// <summary>This application sends a submission set to an address (the repository, registry or media).</summary>
    public abstract class AuditSubmissionSetExport : AuditProvideAndRegister
    {
        private readonly string destinationUrl;

        protected AuditSubmissionSetExport(ItiTransaction transaction, bool success, string userId, string enterpriseId, string processName,
            string destinationUrl, string formattedEmpi, string submissionSetOid)
            : base(AuditMessageType.Export, transaction, success, userId, enterpriseId, processName, formattedEmpi, submissionSetOid)
        {
            this.destinationUrl = destinationUrl;
        }

        protected override void BuildParticipants()
        {
            AddSource(true, RoleIdDicomType.SourceRole);
            AddHumanRequestor();
            AddDestination(destinationUrl, false, RoleIdDicomType.DestinationRole);
            AddPatientAndSubmissionSet();
        }
    }

    public class AuditProvideAndRegisterForDocumentSource : AuditSubmissionSetExport
    {
        public AuditProvideAndRegisterForDocumentSource(bool success, string userId, string enterpriseId, string processName,
            string destinationUrl, string formattedEmpi, string submissionSetOid)
            : base(ItiTransaction.ProvideAndRegisterDocumentSetB, success, userId, enterpriseId, processName, destinationUrl, formattedEmpi, submissionSetOid)
        {
        }
    }

    public class AuditRegisterOnDemandForDocumentSource : AuditSubmissionSetExport
    {
        public AuditRegisterOnDemandForDocumentSource(bool success, string userId, string enterpriseId, string processName,
            string destinationUrl, string formattedEmpi, string submissionSetOid)
            : base(ItiTransaction.RegisterOnDemandDocumentEntry, success, userId, enterpriseId, processName, destinationUrl, formattedEmpi, submissionSetOid)
        {
        }
    }

    public class AuditUpdateDocumentSetForDocumentSource : AuditSubmissionSetExport
    {
        public AuditUpdateDocumentSetForDocumentSource(bool success, string userId, string enterpriseId, string processName,
            string destinationUrl, string formattedEmpi, string submissionSetOid)
            : base(ItiTransaction.UpdateDocumentSet, success, userId, enterpriseId, processName, destinationUrl, formattedEmpi, submissionSetOid)
        {
        }
    }

    /// <summary>A submission set written to media (XDM, ITI-32); the destination is the media location.</summary>
    public class AuditProvideAndRegisterForXDMCreator : AuditSubmissionSetExport
    {
        public AuditProvideAndRegisterForXDMCreator(bool success, string userId, string enterpriseId, string processName,
            string mediaLocation, string formattedEmpi, string submissionSetOid)
            : base(ItiTransaction.DistributeDocumentSetOnMedia, success, userId, enterpriseId, processName, mediaLocation, formattedEmpi, submissionSetOid)
        {
        }
    }

    /// <summary>A submission set read from media (XDM, ITI-32): the media is the source, this application the destination.</summary>
    public class AuditProvideAndRegisterForXDMImporter : AuditProvideAndRegister
    {
        private readonly string mediaLocation;

        public AuditProvideAndRegisterForXDMImporter(bool success, string userId, string enterpriseId, string processName,
            string mediaLocation, string formattedEmpi, string submissionSetOid)
            : base(AuditMessageType.Import, ItiTransaction.DistributeDocumentSetOnMedia, success, userId, enterpriseId, processName,
                   formattedEmpi, submissionSetOid)
        {
            this.mediaLocation = mediaLocation;
        }

        protected override void BuildParticipants()
        {
            AddDestination(mediaLocation, false, RoleIdDicomType.SourceRole);
            AddSource(true, RoleIdDicomType.DestinationRole);
            AddHumanRequestor();
            AddPatientAndSubmissionSet();
        }
    }

    /// <summary>A submission set a repository received (ITI-41): from the sender to this repository.</summary>
    public class AuditProvideAndRegisterForRepository : AuditProvideAndRegister
    {
        private readonly string sourceUserId;
        private readonly string sourceIp;
        private readonly string destinationUserId;
        private readonly string destinationIp;

        public AuditProvideAndRegisterForRepository(bool success, string userId, string enterpriseId, string processName,
            string sourceUserId, string sourceIp, string destinationUserId, string destinationIp, string formattedEmpi, string submissionSetOid)
            : base(AuditMessageType.Import, ItiTransaction.ProvideAndRegisterDocumentSetB, success, userId, enterpriseId, processName,
                   formattedEmpi, submissionSetOid)
        {
            this.sourceUserId = sourceUserId;
            this.sourceIp = sourceIp;
            this.destinationUserId = destinationUserId;
            this.destinationIp = destinationIp;
        }

        protected override void BuildParticipants()
        {
            AddParticipant(sourceUserId, null, true, sourceIp, RoleIdDicomType.SourceRole);
            AddParticipant(destinationUserId, processName, false, destinationIp, RoleIdDicomType.DestinationRole);
            AddHumanRequestor();
            AddPatientAndSubmissionSet();
        }
    }

    /// <summary>
    /// An HL7 exchange between this application (sending facility|application) and its partner
    /// (receiving facility|application), as PIX and PDQ audits name them.
    /// </summary>
    public abstract class AuditPIXBase : AuditMessageFormatter
    {
        protected readonly string sendingFacility;
        protected readonly string sendingApplication;
        protected readonly string receivingFacility;
        protected readonly string receivingApplication;

        protected AuditPIXBase(AuditMessageType type, bool success, string userId, string enterpriseId, string processName,
            string sendingFacility, string sendingApplication, string receivingFacility, string receivingApplication, Hl7Version version)
            : base(type, success, userId, enterpriseId, processName, null, version)
        {
            this.sendingFacility = sendingFacility;
            this.sendingApplication = sendingApplication;
            this.receivingFacility = receivingFacility;
            this.receivingApplication = receivingApplication;
        }

        protected string Sender
        {
            get { return sendingFacility + "|" + sendingApplication; }
        }

        protected string Receiver
        {
            get { return receivingFacility + "|" + receivingApplication; }
        }

        /// <summary>This side sent the message: it is the source, the receiver the destination.</summary>
        protected void AddSenderAndReceiver()
        {
            AddParticipant(Sender, Utils.GetMachineName(), true, Utils.GetIPAddress(), RoleIdDicomType.SourceRole);
            AddParticipant(Receiver, processName, false, Receiver, RoleIdDicomType.DestinationRole);
            AddHumanRequestor();
        }

        protected ItiTransaction QueryTransaction(ItiTransaction v2, ItiTransaction v3)
        {
            return IsHl7V3 ? v3 : v2;
        }
    }

    /// <summary>A patient added or updated at the PIX manager (ITI-8 / ITI-44).</summary>
    public class AuditPatientIdentitySource : AuditPIXBase
    {
        private readonly bool patientUpdated;
        private readonly string formattedEmpi;
        private readonly string messageId;

        public AuditPatientIdentitySource(bool success, string userId, string enterpriseId, string processName, bool patientUpdated,
            string sendingFacility, string sendingApplication, string receivingFacility, string receivingApplication,
            string formattedEmpi, string messageId, Hl7Version version)
            : base(AuditMessageType.PatientRecord, success, userId, enterpriseId, processName,
                   sendingFacility, sendingApplication, receivingFacility, receivingApplication, version)
        {
            this.patientUpdated = patientUpdated;
            this.formattedEmpi = formattedEmpi;
            this.messageId = messageId;
        }

        protected override EventIdentificationTypeEventActionCode ActionCode
        {
            get { return patientUpdated ? EventIdentificationTypeEventActionCode.U : EventIdentificationTypeEventActionCode.C; }
        }

        protected override void BuildParticipants()
        {
            AddSenderAndReceiver();
            var patient = AddPatient(formattedEmpi);
            if (!string.IsNullOrEmpty(messageId))
            {
                patient.ParticipantObjectDetail = new[]
                {
                    new TypeValuePairType { type = "MSH-10", value = Encoding.ASCII.GetBytes(messageId) }
                };
            }
        }
    }

    /// <summary>A PIX query this application sent (ITI-9 / ITI-45).</summary>
    public class AuditPIXConsumer : AuditPIXBase
    {
        private readonly string formattedEmpi;
        private readonly string query;

        public AuditPIXConsumer(bool success, string userId, string enterpriseId, string processName,
            string sendingFacility, string sendingApplication, string receivingFacility, string receivingApplication,
            string formattedEmpi, string query, Hl7Version version)
            : base(AuditMessageType.PIXQuery, success, userId, enterpriseId, processName,
                   sendingFacility, sendingApplication, receivingFacility, receivingApplication, version)
        {
            this.formattedEmpi = formattedEmpi;
            this.query = query;
        }

        protected override void BuildParticipants()
        {
            AddSenderAndReceiver();
            AddPatient(formattedEmpi);
            AddQuery(formattedEmpi, QueryTransaction(ItiTransaction.PixQuery, ItiTransaction.PixQueryV3), Encoding.ASCII.GetBytes(query ?? string.Empty));
        }
    }

    /// <summary>A patient demographics query (ITI-21 / ITI-47) with the patients it found.</summary>
    public abstract class AuditPatientDemographicsQuery : AuditPIXBase
    {
        private readonly IEnumerable<string> patientIds;
        private readonly string query;

        protected AuditPatientDemographicsQuery(bool success, string userId, string enterpriseId, string processName,
            string sendingFacility, string sendingApplication, string receivingFacility, string receivingApplication,
            IEnumerable<string> patientIds, string query, Hl7Version version)
            : base(AuditMessageType.PdqQuery, success, userId, enterpriseId, processName,
                   sendingFacility, sendingApplication, receivingFacility, receivingApplication, version)
        {
            this.patientIds = patientIds ?? new string[0];
            this.query = query;
        }

        protected void AddPatientsAndQuery()
        {
            foreach (var patientId in patientIds)
            {
                AddPatient(patientId);
            }
            AddQuery(null, QueryTransaction(ItiTransaction.PdqQuery, ItiTransaction.PdqQueryV3), Encoding.ASCII.GetBytes(query ?? string.Empty));
        }
    }

    public class AuditPDQConsumer : AuditPatientDemographicsQuery
    {
        public AuditPDQConsumer(bool success, string userId, string enterpriseId, string processName,
            string sendingFacility, string sendingApplication, string receivingFacility, string receivingApplication,
            IEnumerable<string> patientIds, string query, Hl7Version version)
            : base(success, userId, enterpriseId, processName, sendingFacility, sendingApplication, receivingFacility, receivingApplication,
                   patientIds, query, version)
        {
        }

        protected override void BuildParticipants()
        {
            AddSenderAndReceiver();
            AddPatientsAndQuery();
        }
    }

    /// <summary>The supplier's side of a PDQ query: the querying partner is the source, this application the destination.</summary>
    public class AuditPDQSupplier : AuditPatientDemographicsQuery
    {
        public AuditPDQSupplier(bool success, string userId, string enterpriseId, string processName,
            string sendingFacility, string sendingApplication, string receivingFacility, string receivingApplication,
            IEnumerable<string> patientIds, string query, Hl7Version version)
            : base(success, userId, enterpriseId, processName, sendingFacility, sendingApplication, receivingFacility, receivingApplication,
                   patientIds, query, version)
        {
        }

        protected override void BuildParticipants()
        {
            AddParticipant(Sender, null, true, Sender, RoleIdDicomType.SourceRole);
            AddParticipant(Receiver, Utils.GetMachineName(), false, Utils.GetIPAddress(), RoleIdDicomType.DestinationRole);
            AddHumanRequestor();
            AddPatientsAndQuery();
        }
    }
}
