/*
 * Records audit events for document, patient-identity, application and media operations through
 * two separate sinks. Most operations first post a one-line readable summary to the injected
 * advanced-audit sink, then build an ATNA audit string with an audit-message builder's Get() and
 * send it with SendAtnaAudit. Some operations skip the advanced audit and send only the ATNA
 * message. Advanced-audit failures are logged and swallowed, so they never block the ATNA send.
 * SendAtnaAudit turns transport errors into an Error response. Both sinks are gated by flags in
 * the RhioConfig audit settings, which are read on every call.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Transactions;
using AutoMapper;
using GalraNo.Hie.Audit;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.RosettaMgrMessages;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.AuditService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.AuditService.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.Contracts.PatientIdentityService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.PatientIdentityService.ExternalServiceContracts;
using GalraNo.Hie.Gateway.Behaviors;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.Audit;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Hie.Gateway.AtnaAuditClientServices
{
    [HieGatewayBehavior]
    public class AtnaAuditClientService : HieGatewayEnvDescriptor, IAtnaAuditClientService
    {
        /// <summary>
        /// Used by SendAtnaAudit to build a new transport for every message; the null initializer
        /// is always replaced by the constructor argument.
        /// </summary>
        private readonly ITransportFactory transportFactory = null;
        /// <summary>
        /// Receives the readable summaries written by DoAdvancedAudit; it is called only when
        /// advanced audit is enabled.
        /// </summary>
        private readonly IAdvancedAudit advancedAudit;

        /// <summary>
        /// The configuration resolver goes to the base type, which supplies the RhioConfig and
        /// RhioLogger members used throughout this class.
        /// </summary>
        public AtnaAuditClientService(ITransportFactory transportFactory,
            IRhioConfigurationResolver configurationResolver,
            IAdvancedAudit advancedAudit) : base(configurationResolver)
        {
            this.transportFactory = transportFactory;
            this.advancedAudit = advancedAudit;
        }

        /// <summary>
        /// Audits an Query For Documents
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditQueryForDocuments(AuditQueryForDocumentsRequest requestDto)
        {
            // With Success true and ids ["a","b"], the summary is "2 documents (ids = a, b) were
            // queried."; on failure it is always "0 document was queried.".
            var message = FormattedAdditionalMessage(requestDto.Success, "queried", requestDto.DocumentIdList);
            return DoAdvanceAudit(requestDto, message);
        }

        /// <summary>
        /// Audits an Query For Documents Association
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditQueryForDocumentsAssociation(AuditQueryForDocumentsRequest requestDto)
        {
            // Uses the same request type and the same DoAdvanceAudit path as
            // AuditQueryForDocuments; only the verb in the summary differs.
            var message = FormattedAdditionalMessage(requestDto.Success, "queried for document association", requestDto.DocumentIdList);
            return DoAdvanceAudit(requestDto, message);
        }

        /// <summary>
        /// Shared by both document-query audits, so both are filed under GatewayAudit1 whichever
        /// entry point was called. The advanced audit runs first and cannot throw, so the ATNA
        /// message below is always built and sent.
        /// </summary>
        private AtnaMessageResponse DoAdvanceAudit(AuditQueryForDocumentsRequest requestDto,
            string message)
        {
            // post it to the advanced audit
            DoAdvancedAudit(requestDto.UserContext, message, HieGatewayOperation.GatewayAudit1, requestDto.UserContext.CqmProviderId);

            // The domain patient id is converted with ToFormattedEmpi before it goes into the ATNA
            // message; the other document audits do the same.
            var auditMessage = new AuditQueryForAvailableDocuments(requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName,
                requestDto.DestinationUrl,
                requestDto.DomainPatientId.ToFormattedEmpi(),
                requestDto.AdhocQueryRequest, requestDto.StoredQueryId).Get();

            return SendAtnaAudit(auditMessage);
        }

        /// <summary>
        /// Audits a Retrieve Document Set
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditRetrieveDocumentSet(AuditRetrieveDocumentSetRequest requestDto)
        {
            // The summary uses the verb "retrieved"; the advanced-audit entry is filed under
            // GatewayAudit3.
            var message = FormattedAdditionalMessage(requestDto.Success, "retrieved", requestDto.DocumentIdList);
            // post it to the advanced audit
            DoAdvancedAudit(requestDto.UserContext, message, HieGatewayOperation.GatewayAudit3, requestDto.UserContext.CqmProviderId);

            // Unlike the query audits, the retrieve message carries the document id list, the home
            // community id and the repository unique id.
            var auditMessage = new AuditRetrieveDocumentForDocumentSource(
                requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName,
                requestDto.DestinationUrl,
                requestDto.DomainPatientId.ToFormattedEmpi(),
                requestDto.DocumentIdList,
                requestDto.HomeCommunityId,
                requestDto.RepositoryUniqueId).Get();

            return SendAtnaAudit(auditMessage);
        }

        /// <summary>
        /// Audits a Publish Document
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditPublishDocument(AuditPublishDocumentRequest requestDto)
        {
            // The same summary text is reused for both advanced-audit entries below.
            var message = FormattedAdditionalMessage(requestDto.Success, "exported", requestDto.DocumentIdList);

            // Every publish is recorded as an Export, whether or not it is also a direct send.
            DoAdvancedAudit(requestDto.UserContext, message, HieGatewayOperation.Export, requestDto.UserContext.CqmProviderId);

            // A direct publish adds a second entry with the same text under DirectSend, so it
            // yields two advanced-audit records but still only one ATNA message.
            if (requestDto.Direct)
            {
                DoAdvancedAudit(requestDto.UserContext, message, HieGatewayOperation.DirectSend, requestDto.UserContext.CqmProviderId);
            }

            var auditMessage = new AuditProvideAndRegisterForDocumentSource(
                requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName,
                requestDto.DestinationUrl,
                requestDto.DomainPatientId.ToFormattedEmpi(),
                requestDto.SubmissionSetOid).Get();

            return SendAtnaAudit(auditMessage);
        }

        /// <summary>
        /// Audits a Repository Publish Document
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditRepositoryPublishDocument(AuditRepositoryPublishDocumentRequest requestDto)
        {
            // The summary uses "imported"; the entry is filed under GatewayAudit2.
            var message = FormattedAdditionalMessage(requestDto.Success, "imported", requestDto.DocumentIdList);
            // post it to the advanced audit
            DoAdvancedAudit(requestDto.UserContext, message, HieGatewayOperation.GatewayAudit2, requestDto.UserContext.CqmProviderId);

            // Source and Destination may be null; the null-conditional accesses then pass null
            // user ids and IPs to the builder instead of throwing.
            var auditMessage = new AuditProvideAndRegisterForRepository(
                requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName,
                requestDto.Source?.UserId,
                requestDto.Source?.Ip,
                requestDto.Destination?.UserId,
                requestDto.Destination?.Ip,
                requestDto.DomainPatientId.ToFormattedEmpi(),
                requestDto.SubmissionSetOid).Get();

            return SendAtnaAudit(auditMessage);
        }

        /// <summary>
        /// Audits an Application Start
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditApplicationStart(AuditApplicationRequest requestDto)
        {
            // Application start, application stop, user login and user logout write no
            // advanced-audit entry; each sends only its ATNA message.
            var auditMessage = new AuditApplicationStart(
                requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName).Get();

            return SendAtnaAudit(auditMessage);
        }

        /// <summary>
        /// Audits an Application Stop
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditApplicationStop(AuditApplicationRequest requestDto)
        {
            // Same fields as AuditApplicationStart; only the builder type differs.
            var auditMessage = new AuditApplicationStop(
                requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName).Get();

            return SendAtnaAudit(auditMessage);
        }

        /// <summary>
        /// Audits a User Login
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditUserLogin(AuditApplicationRequest requestDto)
        {
            // Only the ATNA login event is sent; nothing reaches the advanced-audit sink.
            var auditMessage = new AuditUserLogin(
                requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName).Get();

            return SendAtnaAudit(auditMessage);
        }

        /// <summary>
        /// Audits a User Logout
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditUserLogout(AuditApplicationRequest requestDto)
        {
            // Only the ATNA logout event is sent, built from the same four fields as the login
            // event.
            var auditMessage = new AuditUserLogout(
                requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName).Get();

            return SendAtnaAudit(auditMessage);
        }

        /// <summary>
        /// Audits a Patient Demographics
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditPatientDemographicsQuery(AuditPatientDemographicsQueryRequest requestDto)
        {
            // The begin and end trace lines bracket only the advanced-audit call, not the ATNA
            // send that follows.
            RhioLogger.Trace($"AATrace: {nameof(AtnaAuditClientService)}.{nameof(AuditPatientDemographicsQuery)} begin.");

            // post it to the advanced audit
            DoAdvancedAudit(requestDto.UserContext,
            $"PDQ Query: '{requestDto.Query}' with result {(requestDto.Success ? "Success" : "Failure")}",
            HieGatewayOperation.GatewayAudit5,
                           requestDto.UserContext.CqmProviderId);

            RhioLogger.Trace($"AATrace: {nameof(AtnaAuditClientService)}.{nameof(AuditPatientDemographicsQuery)} end.");

            // A null PatientIdList becomes a one-element list holding "UNK"; an empty list is
            // passed through unchanged.
            var auditMessage = new AuditPDQConsumer(requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName,
                requestDto.SendingFacility,
                requestDto.SendingApplication,
                requestDto.ReceivingFacility,
                requestDto.ReceivingApplication,
                requestDto.PatientIdList ?? new List<string>() { "UNK" },
                requestDto.Query,
                requestDto.Version).Get();

            return SendAtnaAudit(auditMessage);
        }

        /// <summary>
        /// Audits a Create Patient
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditCreatePatient(AuditCreatePatientRequest requestDto)
        {
            // The trace pair brackets only the advanced-audit step, as in
            // AuditPatientDemographicsQuery.
            RhioLogger.Trace($"AATrace: {nameof(AtnaAuditClientService)}.{nameof(AuditCreatePatient)} begin.");

            // post it to the advanced audit
            DoAdvancedAudit(requestDto.UserContext,
                $"Create Patient: '{requestDto.PatientId}' with result {(requestDto.Success ? "Success" : "Failure")}",
                HieGatewayOperation.PatientIdentityFeedAudit,
                requestDto.UserContext.CqmProviderId);

            RhioLogger.Trace($"AATrace: {nameof(AtnaAuditClientService)}.{nameof(AuditCreatePatient)} end.");

            // Creating a patient uses the same builder as updating one; the request's
            // PatientUpdated flag is passed through as-is.
            var auditMessage = new AuditPatientIdentitySource(requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName,
                requestDto.PatientUpdated,
                requestDto.SendingFacility,
                requestDto.SendingApplication,
                requestDto.ReceivingFacility,
                requestDto.ReceivingApplication,
                requestDto.PatientId,
                requestDto.MessageId,
                requestDto.Version).Get();
            // The result reflects only the ATNA send; the outcome of the advanced audit is not
            // reported.
            return SendAtnaAudit(auditMessage);
        }

        /// <summary>
        /// Audits an Update Patient
        /// </summary>
        /// <param name="requestDto"></param>
        /// <param name="merge"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditUpdatePatient(AuditUpdatePatientRequest requestDto, bool merge = false)
        {
            // post it to the advanced audit
            DoAdvancedAudit(requestDto.UserContext,
                $"{(merge ? "Merge" : "Update")} Patient: '{requestDto.PatientId}' with result {(requestDto.Success ? "Success" : "Failure")}",
                merge ? HieGatewayOperation.GatewayAudit4 : HieGatewayOperation.PatientIdentityFeedAudit,
                requestDto.UserContext.CqmProviderId);

            // The merge flag changes only the advanced-audit text and operation (GatewayAudit4
            // instead of PatientIdentityFeedAudit); this ATNA message is built the same either
            // way. With merge true, PatientId "P1" and Success false, the summary reads "Merge
            // Patient: 'P1' with result Failure".
            var auditMessage = new AuditPatientIdentitySource(requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName,
                requestDto.PatientUpdated,
                requestDto.SendingFacility,
                requestDto.SendingApplication,
                requestDto.ReceivingFacility,
                requestDto.ReceivingApplication,
                requestDto.PatientId,
                requestDto.MessageId,
                requestDto.Version).Get();

            return SendAtnaAudit(auditMessage);
        }

        /// <summary>
        /// Audits an Pix Query
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditPixQuery(AuditPixQueryRequest requestDto)
        {
            // post it to the advanced audit
            DoAdvancedAudit(requestDto.UserContext,
                $"Pix Query: '{requestDto.PatientId}' with result {(requestDto.Success ? "Success" : "Failure")}",
                HieGatewayOperation.PatientIdentityQueryAudit,
                requestDto.UserContext.CqmProviderId);

            // The PIX message carries a single PatientId together with the query text, unlike PDQ,
            // which takes a list.
            var auditMessage = new AuditPIXConsumer(
                requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName,
                requestDto.SendingFacility,
                requestDto.SendingApplication,
                requestDto.ReceivingFacility,
                requestDto.ReceivingApplication,
                requestDto.PatientId,
                requestDto.Query,
                requestDto.Version).Get();

            // The result reflects only the ATNA send.
            return SendAtnaAudit(auditMessage);

        }

        /// <summary>
        /// Audits a Register On Demand Document
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditRegisterOnDemandDocument(AuditRegisterOnDemandDocumentRequest requestDto)
        {
            // Registering an on-demand document writes no advanced-audit entry.
            var auditMessage = new AuditRegisterOnDemandForDocumentSource(requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName,
                requestDto.DestinationUrl,
                requestDto.DomainPatientId.ToFormattedEmpi(),
                requestDto.SubmissionSetOid).Get();

            return SendAtnaAudit(auditMessage);
        }


        /// <summary>
        /// Audits an Update Document
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditUpdateDocumentSet(AuditUpdateDocumentSetRequest requestDto)
        {
            // An update of a document set writes no advanced-audit entry, only this ATNA message.
            var auditMessage = new AuditUpdateDocumentSetForDocumentSource(requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName,
                requestDto.DestinationUrl,
                requestDto.DomainPatientId.ToFormattedEmpi(),
                requestDto.SubmissionSetOid).Get();

            return SendAtnaAudit(auditMessage);
        }

        /// <summary>
        /// Audits a Media Creator
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditMediaCreator(AuditMediaCreatorRequest requestDto)
        {
            // post it to the advanced audit
            DoAdvancedAudit(requestDto.UserContext,
                $"XDM Creation: Patient '{requestDto.DomainPatientId}'; Media Location {requestDto.DestinationUrl} with result {(requestDto.Success ? "Success" : "Failure")}",
                HieGatewayOperation.XdmAudit1,
                requestDto.UserContext.CqmProviderId);

            // The advanced-audit summary above embeds the raw DomainPatientId, while this message
            // uses the ToFormattedEmpi form.
            var auditMessage = new AuditProvideAndRegisterForXDMCreator(requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName,
                requestDto.DestinationUrl,
                requestDto.DomainPatientId.ToFormattedEmpi(),
                requestDto.SubmissionSetOid).Get();
            return SendAtnaAudit(auditMessage);
        }

        /// <summary>
        /// Audits a Media Importer
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditMediaImporter(AuditMediaImporterRequest requestDto)
        {
            // Media import writes no advanced-audit entry, only this ATNA message.
            var auditMessage = new AuditProvideAndRegisterForXDMImporter(requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName,
                requestDto.DestinationUrl,
                requestDto.DomainPatientId.ToFormattedEmpi(),
                requestDto.SubmissionSetOid).Get();
            return SendAtnaAudit(auditMessage);
        }

        /// <summary>
        /// Audits a Patient Demographics Supplier
        /// </summary>
        /// <param name="requestDto"></param>
        /// <returns></returns>
        [HieGatewayRequestValidation]
        public AtnaMessageResponse AuditPatientDemographicsQuerySupplier(AuditPatientDemographicsQueryRequest requestDto)
        {
            // The HL7 version is fixed at Hl7Version.Four rather than taken from the request. A
            // null PatientIdList becomes ["UNK"], as in the consumer audit.
            var auditMessage = new AuditPDQSupplier(requestDto.Success,
                requestDto.UserContext.UserId,
                requestDto.UserContext.PracticeId,
                requestDto.ProcessName,
                requestDto.SendingFacility,
                requestDto.SendingApplication,
                requestDto.ReceivingFacility,
                requestDto.ReceivingApplication,
                requestDto.PatientIdList ?? new List<string>(){"UNK"},
                requestDto.Query,
                Hl7Version.Four).Get();

            return SendAtnaAudit(auditMessage);
        }

        #region Helpers

        /// <summary>
        /// Sends atna audit
        /// </summary>
        /// <param name="auditXml"></param>
        /// <returns></returns>
        private AtnaMessageResponse SendAtnaAudit(string auditXml)
        {
            // When ATNA audit is disabled, no transport is created and the caller gets Success;
            // only the message text shows that nothing was sent.
            if (!RhioConfig.Audit.Enabled)
            {
                RhioLogger.Warning("ATNA Audit is disabled");
                return new AtnaMessageResponse(ServiceStatus.Success, "ATNA Audit is disabled");
            }
            
            // This call sits outside the try block, so an InvalidOperationException for a missing
            // transport configuration reaches the caller instead of becoming an Error response.
            var transportDto = CreateTransportDto();

            // Declared before the try block so that finally can stop it, and left null if creation
            // fails.
            ITransportProvider transport = null;

            try
            {
                // A new transport is created, started and stopped for each audit message; nothing
                // is reused between calls.
                transport = transportFactory.CreateTransportProvider(transportDto);

                // The transport must be started before Send is called.
                transport.Start();

                RhioLogger.Trace($"Audit message: {auditXml}");

                transport.Send(auditXml);
            }
                 
            catch (Exception err)
            {
                // The log entry joins the message and the stack trace with no separator.
                RhioLogger.Error(err.Message + err.StackTrace);
                // Failures while creating, starting or sending are returned as an Error response
                // carrying the exception message; they are not rethrown.
                return new AtnaMessageResponse(ServiceStatus.Error, err.Message);
            }
            finally {
                // Stop runs after both success and failure; the null check skips it when
                // CreateTransportProvider threw.
                transport?.Stop();
            }

            // Success is reported only after Send has returned without throwing.
            return new AtnaMessageResponse(ServiceStatus.Success);
        }

        /// <summary>
        /// Creates transport dto
        /// </summary>
        /// <returns></returns>
        private TransportProviderDto CreateTransportDto()
        {
            // Reads the audit section once and builds the transport settings from it.
            var auditConfig = RhioConfig.Audit;

            // Returns null when audit is disabled; SendAtnaAudit checks the same flag first, so
            // that path never reaches here.
            if (!auditConfig.Enabled)
                return null;

            // A missing transport section or a missing transport type is a configuration error, so
            // it throws instead of returning null.
            if (auditConfig.Transport == null)
                throw new InvalidOperationException("ATNA Audit transport is not configured.");

            if (!auditConfig.Transport.TransportType.HasValue)
                throw new InvalidOperationException("ATNA Audit transport configuration type is required.");

            // The configured transport type is converted to the interface-layer enum. Address,
            // port, TLS flag and timeout are copied straight from configuration, and the logger
            // name is taken from the current RhioLogger.
            var transportDto = new TransportProviderDto(auditConfig.Transport.TransportType.Value.ToInterfaceTransportType())
            {
                IpAddress = auditConfig.Transport.Ip,
                Port = auditConfig.Transport.Port,
                IsSecure = auditConfig.Transport.UseTls,
                ConnectionTimeout = auditConfig.Transport.Timeout,
                LoggerName = RhioLogger.LoggerName
            };

            // The security section is optional. When it is present, RemoteCertificateDetails is
            // dereferenced without a check, so it must also be configured or a
            // NullReferenceException is thrown.
            if (auditConfig.Transport.Security != null)
            {
                // The local certificate thumbprint and the remote-verification flag come from the
                // security section itself; the remaining values come from
                // RemoteCertificateDetails.
                transportDto.PrivateCertificateThumbPrint = auditConfig.Transport.Security.CertificateThumbPrint;
                transportDto.VerifyRemoteCertificate = auditConfig.Transport.Security.VerifyRemoteCertificate;
                transportDto.CertificateHost = auditConfig.Transport.Security.RemoteCertificateDetails.TargetCn;
                transportDto.IssuerName = auditConfig.Transport.Security.RemoteCertificateDetails.IssuerName;
                transportDto.Thumbprint = auditConfig.Transport.Security.RemoteCertificateDetails.Thumprint;
                transportDto.BypassThumbprintValidation = auditConfig.Transport.Security.RemoteCertificateDetails.BypassThumbprintValidation;
            }

            // The transport settings returned here are handed to the transport factory in
            // SendAtnaAudit.
            return transportDto;
        }

        /// <summary>
        /// Does advanced audit
        /// </summary>
        /// <param name="userContextDto"></param>
        /// <param name="message"></param>
        /// <param name="operation"></param>
        /// <param name="cqmProviderId"></param>
        private void DoAdvancedAudit(UserContextDto userContextDto,
            string message,
            HieGatewayOperation operation,
            Guid cqmProviderId)
        {
            // Everything, including the enabled check, is inside the try block, so this method
            // never throws; a failed advanced audit only produces a log entry.
            try
            {
                // When advanced audit is disabled this returns after a warning, and the ATNA step
                // in the caller still runs.
                if (!RhioConfig.Audit.EnabledAdvanceAudit)
                {
                    RhioLogger.Warning("AATrace:x Advanced Audit is disabled");
                    return;

                }
                // The user context carries the user id as a string, but the advanced-audit sink
                // takes an int.
                int userId;
                // A non-numeric or null UserId becomes 0; for example "42" gives 42 and "abc"
                // gives 0.
                if (!int.TryParse(userContextDto.UserId, out userId))
                {
                    userId = 0;
                }
                // The remaining fields are copied straight from the user context; the service
                // logger is passed along so the sink writes to the same log.
                advancedAudit.DoAdvancedAudit(userContextDto.PersonId,
                                              userContextDto.ExternalSystemId,
                                              userContextDto.EnterpriseId,
                                              userContextDto.PracticeId,
                                              userId,
                                              message,
                                              operation,
                                              cqmProviderId,
                                              RhioLogger);
            }
            catch (Exception err)
            {
                // The "AATrace:x" prefix matches the disabled-audit warning, so advanced-audit
                // problems can be found together in the log.
                RhioLogger.Error("AATrace:x " + err.Message + err.StackTrace);
            }
        }

        /// <summary>
        /// Formats message requested
        /// </summary>
        /// <param name="success"></param>
        /// <param name="partialMessage"></param>
        /// <param name="documentIds"></param>
        /// <returns></returns>
        private static string FormattedAdditionalMessage(bool success, string partialMessage, IEnumerable<string> documentIds)
        {
            // The default text is returned for any failure, and also for a success with a null or
            // empty id list.
            var message = $"0 document was {partialMessage}.";
            // A failed operation reports zero documents even when ids were supplied; for example
            // Success false with ["a"] gives "0 document was retrieved.".
            if (!success || documentIds.IsNullOrEmpty()) return message;

            // The sequence is enumerated here and again by each string.Join below.
            var count = documentIds.Count();
            // The count picks the grammar: ["a"] gives "1 document (id = a) was exported.", and
            // ["a","b","c"] gives "3 documents (ids = a, b, c) were exported.".
            message = (count == 1) ?
                $"{count} document (id = {string.Join(", ", documentIds)}) was {partialMessage}." :
                $"{count} documents (ids = {string.Join(", ", documentIds)}) were {partialMessage}.";
            return message;
        }

        #endregion
    }
}
