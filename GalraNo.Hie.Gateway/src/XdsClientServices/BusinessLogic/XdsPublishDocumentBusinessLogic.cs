namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using GalraNo.Hie.Core.BusinessObjects;
    using GalraNo.Hie.Core.Extensions;
    using GalraNo.Hie.Gateway.BusinessObjects;
    using GalraNo.Hie.Gateway.Configuration;
    using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
    using GalraNo.Hie.Gateway.XdsClientServices.Dao;
    using GalraNo.Hie.Xds.Core.BusinessLayer;

    /// <summary>
    /// Publishes submission sets: a publish or snapshot is provided to the publishing repository, an on-demand
    /// registration or an update is sent to the registry. Every exchange is audited, with success false when it
    /// threw or the answer was not a success. A published set's documents are then stored in the gateway.
    /// </summary>
    public class XdsPublishDocumentBusinessLogic : HieGatewayEnvDescriptor, IXdsPublishDocumentBusinessLogic
    {
        private readonly IXdsPublishDocumentExternalServices externalServices;

        private readonly IXdsServicesDao dao;

        private readonly IGalraNoServiceProvider galraNoServiceProvider;

        public XdsPublishDocumentBusinessLogic(
            IXdsPublishDocumentExternalServices externalServices,
            IXdsServicesDao dao,
            IGalraNoServiceProvider galraNoServiceProvider,
            IRhioConfigurationResolver configurationResolver)
            : base(configurationResolver)
        {
            this.externalServices = externalServices;
            this.dao = dao;
            this.galraNoServiceProvider = galraNoServiceProvider;
        }

        public PublishDocumentResponseBo Publish(SubmissionSetBo submissionSetBo, UserContextBo userContext)
        {
            SetSubmissionSetDefaults(submissionSetBo);
            var direct = !submissionSetBo.IntendedRecipients.IsNullOrEmpty();

            var response = new PublishDocumentResponseBo
            {
                ProvideAndRegisterResponse = ProvideAndRegister(submissionSetBo, direct, userContext),
                StoreDocumentLocallyResponse = new List<ResponseBo>()
            };

            if (response.ProvideAndRegisterResponse.RegistryResponse.Status == ResponseStatus.Success)
            {
                foreach (var documentBo in submissionSetBo.DocumentBos)
                {
                    response.StoreDocumentLocallyResponse.Add(galraNoServiceProvider.StoreHieDocument(
                        documentBo, RhioConfig.ExternalSystemId, HieDocumentSource.Xds,
                        submissionSetBo.UniqueId, submissionSetBo.SubmissionSetId, userContext, true));
                }
            }

            return response;
        }

        /// <summary>
        /// What a submission set and its documents must have before they are sent, where the request left it out: an
        /// entry UUID and submission time for the set, and for each document an entry UUID; unique ids are made under
        /// the source's OID.
        /// </summary>
        public void SetSubmissionSetDefaults(SubmissionSetBo submissionSetBo)
        {
            if (submissionSetBo.SubmissionSetId.IsNullOrEmpty())
            {
                submissionSetBo.SubmissionSetId = "urn:uuid:{0}".FormatStr(Guid.NewGuid());
            }

            if (submissionSetBo.SubmissionTime.IsNullOrEmpty())
            {
                submissionSetBo.SubmissionTime = DateTime.UtcNow.ToHl7DtmString();
            }

            var sourceOid = submissionSetBo.Source != null ? submissionSetBo.Source.Oid : null;
            if (submissionSetBo.UniqueId.IsNullOrEmpty() && !sourceOid.IsNullOrEmpty())
            {
                submissionSetBo.UniqueId = dao.GenerateOid(sourceOid);
            }

            foreach (var documentBo in submissionSetBo.DocumentBos)
            {
                if (documentBo.ExtrinsicObjectId.IsNullOrEmpty())
                {
                    documentBo.ExtrinsicObjectId = "urn:uuid:{0}".FormatStr(Guid.NewGuid());
                }

                if (documentBo.UniqueId.IsNullOrEmpty() && !sourceOid.IsNullOrEmpty())
                {
                    documentBo.UniqueId = dao.GenerateOid(sourceOid);
                }
            }
        }

        public RegistryResponseBo Register(SubmissionSetBo submissionSetBo, UserContextBo userContextBo)
        {
            var success = false;
            try
            {
                var response = externalServices.RegisterOnDemandToRegistry(submissionSetBo, userContextBo);
                success = response.Status == ResponseStatus.Success;
                return response;
            }
            finally
            {
                externalServices.AuditRegisterOnDemand(submissionSetBo, success, userContextBo);
            }
        }

        public RegistryResponseBo Update(SubmissionSetBo submissionSetBo, UserContextBo userContextBo)
        {
            var success = false;
            try
            {
                var response = externalServices.UpdateDocumentSetToRegistry(submissionSetBo, userContextBo);
                success = response.Status == ResponseStatus.Success;
                return response;
            }
            finally
            {
                externalServices.AuditUpdateDocumentSet(submissionSetBo, success, userContextBo);
            }
        }

        public ProvideAndRegisterResponseBo PublishSnapShot(SubmissionSetBo submissionSetBo, UserContextBo userContext)
        {
            SetSubmissionSetDefaults(submissionSetBo);
            return ProvideAndRegister(submissionSetBo, false, userContext);
        }

        private ProvideAndRegisterResponseBo ProvideAndRegister(SubmissionSetBo submissionSetBo, bool direct, UserContextBo userContext)
        {
            var success = false;
            try
            {
                var response = externalServices.ProvideAndRegisterToRepository(submissionSetBo, userContext);
                success = response.RegistryResponse.Status == ResponseStatus.Success;
                return response;
            }
            finally
            {
                externalServices.AuditProvideAndRegister(submissionSetBo, success, direct, userContext);
            }
        }
    }
}
