/*
 * Sends an audit message for stored queries received by the registry, over a transport built from
 * the audit configuration. Only AuditStoredQuery does any work; every other audit member throws
 * NotSupportedException. When auditing is disabled the constructor stops after storing the
 * configuration, so the inbound service, the OID and the transport stay unset, and each audit path
 * checks the Enabled flag again before using them. The auditConstructorArguments field holds the
 * destination address set at construction plus per-query values that AuditStoredQuery overwrites
 * on each call before SendStoredQueryAudit reads them.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.ServiceModel;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects.Audit;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Core.Wcf;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Model.PatientServices.Server;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using GalraNo.Interfaces.Common.Audit;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Hie.Gateway.XdsRegistry.BL
{
    public class XdsRegistryAuditProvider : IXdsRegistryAuditProvider
    {
        private readonly InboundService inboundService;
        private readonly string externalEnterpriseOid;
        private readonly Contracts.Configuration.Rhio rhio;

        /// <summary>
        /// Shared across calls: destinationUrl is set once in the constructor, and the other values
        /// are replaced on each stored query.
        /// </summary>
        private AuditConstructorArguments auditConstructorArguments;

        private readonly ITransportProvider transportProvider;

        public XdsRegistryAuditProvider(Contracts.Configuration.Rhio rhio, InboundService inboundService,
                                        string externalEnterpriseOid)
        {
            this.rhio = rhio;
            if (!rhio.Audit.Enabled) return;
            this.inboundService = inboundService;
            this.externalEnterpriseOid = externalEnterpriseOid;
            // Outside a WCF operation there is no client address, so the destination is an empty
            // string.
            auditConstructorArguments.destinationUrl = OperationContext.Current != null
                                                           ? OperationContext.Current.GetClientIp()
                                                           : string.Empty;

            var transportProviderDto = CreateAuditTransportProviderDto(rhio.Audit);

            var factory = new TransportFactory();
            transportProvider = factory.CreateTransportProvider(transportProviderDto);

        }

        /// <summary>
        /// The transport is started for each message and stopped in the finally block, so it is
        /// stopped even when Send throws.
        /// </summary>
        protected void SendAudit(AuditMessageFormatter auditMessage)
        {
            try
            {
                transportProvider.Start();
                transportProvider.Send(auditMessage.Get());
            }
            finally
            {
                if (transportProvider != null)
                {
                    transportProvider.Stop();
                }
            }
        }

        #region IXdsRegistryAuditProvider Members

        public void AuditRegisterDocumentSet(SubmissionSetBo submissionSetBo, bool wasSuccessful)
        {
            throw new NotSupportedException();
        }

        public void AuditRegisterOnDemandDocumentSet(SubmissionSetBo submissionSetBo, bool wasSuccessful)
        {
            throw new NotSupportedException();
        }

        public void AuditUpdateDocumentSet(SubmissionSetBo submissionSetBo, bool wasSuccessful)
        {
            throw new NotSupportedException();
        }

        public void AuditStoredQuery(AdhocQueryRequest queryRequest, bool wasSuccessful)
        {
            // The null check runs before the Enabled check, so a null request throws even when
            // auditing is off.
            if (queryRequest == null)
            {
                throw new ArgumentNullException("queryRequest", "An adhoc query request was expected.");
            }

            if (!rhio.Audit.Enabled) return;
            auditConstructorArguments.wasSuccessful = wasSuccessful;
            auditConstructorArguments.storedQueryId = queryRequest.AdhocQuery.id;

            // The serialized XML is turned into bytes with the platform's default encoding before
            // Base64, and the patient id is read from the same XML text.
            var serializeQueryRequest = new GalraNoSerializer(SerializerType.Xml).SerializeToString(queryRequest);
            auditConstructorArguments.storedQueryXmlInBase64 =
                Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(serializeQueryRequest));
            auditConstructorArguments.enterpriseMasterPatientIndex =
                XdsRegistryAuditProviderHelper.GetPatientId(serializeQueryRequest);
            SendStoredQueryAudit(auditConstructorArguments);
        }

        public void AuditPatientAdd(CreateOrUpdatePatientRequestBo createPatientRequest, bool wasSuccessful)
        {
            throw new NotSupportedException();
        }

        public void AuditPatientUpdate(CreateOrUpdatePatientRequestBo updatePatientRequest, bool wasSuccessful)
        {
            throw new NotSupportedException();
        }

        public void AuditPatientDelete(MergePatientRequestBo mergePatientRequest, bool wasSuccessful)
        {
            throw new NotSupportedException();
        }

        public void AuditAppStart()
        {
            throw new NotSupportedException();
        }

        public void AuditAppStop()
        {
            throw new NotSupportedException();
        }

        #endregion IXdsRegistryAuditProvider Members

        #region Private Methods

        /// <summary>
        /// The configured transport type is mapped by its name, so EnumParse succeeds only when the
        /// transport-layer enum has a member with the same name.
        /// </summary>
        private TransportProviderDto CreateAuditTransportProviderDto(Contracts.Configuration.Audit auditConfig)
        {

            var transportType = auditConfig.Transport.TransportType.ToString().EnumParse<Interfaces.TransportLayer.TransportType>();

            var tp = new TransportProviderDto(transportType)
            {
                IpAddress = auditConfig.Transport.Ip,
                Port = auditConfig.Transport.Port,
                ConnectionTimeout = auditConfig.Transport.Timeout
            };
            // With TLS on, the local certificate thumbprint and the expected remote CN come from
            // the transport's security settings; without TLS they stay unset.
            if (auditConfig.Transport.UseTls)
            {
                tp.IsSecure = true;
                tp.PrivateCertificateThumbPrint = auditConfig.Transport.Security.CertificateThumbPrint;
                tp.CertificateHost = auditConfig.Transport.Security.RemoteCertificateDetails.TargetCn;
            }

            return tp;
        }

        #endregion Private Methods

        /// <summary>
        /// Checks the Enabled flag again because a disabled provider never set the service or
        /// transport. The user id is formatted with the invariant culture, and the current process
        /// name is passed as the application name.
        /// </summary>
        internal protected virtual void SendStoredQueryAudit(AuditConstructorArguments arguments)
        {
            if (!rhio.Audit.Enabled) return;
            var auditMessageFormatter = new AuditQueryForAvailableDocumentsForRegistry(
                arguments.wasSuccessful,
                inboundService.UserId.ToString(CultureInfo.InvariantCulture),
                externalEnterpriseOid,
                Process.GetCurrentProcess().ProcessName,
                arguments.destinationUrl,
                arguments.enterpriseMasterPatientIndex,
                arguments.storedQueryId,
                arguments.storedQueryXmlInBase64);
            SendAudit(auditMessageFormatter);
        }
    }
}
