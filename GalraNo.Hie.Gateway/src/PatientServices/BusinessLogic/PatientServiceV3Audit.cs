/*
 * Sends an ATNA audit record for a patient demographics query made over the HL7 v3 path, filling
 * the sender and receiver fields from the PixV3 configuration. The caller passes the outcome, the
 * user context, the matched patients and the original request. Nothing happens when auditing is
 * off in the configuration. Otherwise the request is serialized to text, an audit client is
 * created through the service factory, and the response status is checked. Errors raised after
 * serialization are logged rather than rethrown, so the audit step cannot change the caller's
 * result.
 */
#region Namespaces

using System;
using System.Collections.Generic;
using System.Linq;

using GalraNo.Core.Logging;

using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.AuditService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.AuditService.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using GalraNo.Hie.ExternalServiceTypes;



#endregion

namespace GalraNo.Hie.Gateway.PatientServices.BusinessLogic
{
    using GalraNo.Core.Extensions;

    public class PatientServiceV3Audit:IPatientServiceV3Audit
    {
        #region Fields

        private readonly IServiceFactory serviceFactory;
        private readonly PixV3 config;
        private readonly ICoreLogger logger;

        #endregion

        #region Constructors

        /// <summary>
        /// Stores the dependencies as given, with no null checks; a null config fails on the first
        /// call to AuditFindPatient.
        /// </summary>
        public PatientServiceV3Audit(IServiceFactory serviceFactory, PixV3 config, ICoreLogger logger)
        {
            this.serviceFactory = serviceFactory;
            this.config = config;
            this.logger = logger;
        }

        #endregion

        #region IPatientServiceV3Audit Members

        public void AuditFindPatient(bool success, GalraNo.Hie.Gateway.BusinessObjects.UserContextBo userContext, PatientBo[] result, PrpaIn201305Uv02Request query)
        {
            // Returns before any serialization or client creation, so turning auditing off also
            // skips their cost.
            if (!config.UseAudit)
            {
                return;
            }

            // A null query is audited with an empty Query string rather than being skipped.
            string queryData = string.Empty;
            if (query != null)
            {
                // This runs outside the try block, so an exception from serialization reaches the
                // caller instead of being logged.
                queryData = query.Serialize<PrpaIn201305Uv02Request>(false);
            }

            try
            {
                // A new audit client is obtained on every call; none is cached in a field.
                IAtnaAuditClientService client = serviceFactory.CreateAuditClient();

                // The sending facility comes from SendingSystem.Oid and the receiving facility
                // from ExternalSystem.Oid, while both application names come from the message
                // header settings.
                AuditPatientDemographicsQueryRequest request = new AuditPatientDemographicsQueryRequest
                {
                    Success = success,
                    UserContext = userContext.ToDto(),
                    ProcessName = "Hie Gateway: Patient Service",
                    SendingApplication = config.MessageHeader.Sending.ApplicationName,
                    SendingFacility = config.ApplicationInfo.SendingSystem.Oid,
                    ReceivingApplication = this.config.MessageHeader.Receiving.ApplicationName,
                    ReceivingFacility = config.ApplicationInfo.ExternalSystem.Oid,
                    Query = queryData,
                    Version = Hl7Version.Version3
                };

                List<string> identifiers = new List<string>();
                if (!result.IsNullOrEmpty())
                {
                    identifiers.AddRange(result.Where(patient => !string.IsNullOrEmpty(patient.ExternalId))
                                               .Select(patient => string.Format("{0}^^^{1}^PI", patient.ExternalId, config.ApplicationInfo.SendingSystem.Oid)));
                }

                AtnaMessageResponse atnaMessageResponse = client.AuditPatientDemographicsQuery(request);
                // Only an Error status is logged; every other status is treated as success.
                if (atnaMessageResponse.Status == ServiceStatus.Error)
                {
                    logger.Error("FindPatient Audit Failed: {0}".FormatStr(atnaMessageResponse.Message));
                }
            }
            catch
            {
                // Every exception is caught here, including one from userContext.ToDto(), and the
                // exception details are not written to the log.
                logger.Error("FindPatient Audit Failed, exception thrown");
            }
        }

        #endregion
    }
}
