/*
 * Sends patient lookups and patient feed messages to an external HL7 v3 PIX/PDQ service and turns
 * the replies into gateway business objects. Each public operation follows the same path. It
 * stamps or keeps a message id on the input and pairs the input with the PIX V3 configuration in a
 * MapComposite. It maps that to a request through the mapper registry and builds a WCF client from
 * the service factory, using the endpoint's certificate and the behaviors from GetBehaviors. It
 * sends the request through the communicator, then checks the acknowledgement against the message
 * id before mapping the reply. The audit step sits in a finally block, so it runs on failures as
 * well as successes. FindPatient logs and rethrows exceptions, while the feed and identifier
 * operations turn them into an error acknowledgement inside the returned result.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Description;
using GalraNo.Core.Extensions;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Caching;
using GalraNo.Hie.Core.Wcf.Behaviors;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.AuditService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using GalraNo.Hie.Gateway.PatientServices.Dao;
using GalraNo.Hie.Gateway.Saml;
using GalraNo.Hie.Gateway.Contracts.AuditService.ServiceContracts;

using Messages = GalraNo.Hie.Gateway.PatientServices.Messages;
using GalraNo.Core.Logging;
using GalraNo.Hie.ExternalServiceTypes.Hl7;

namespace GalraNo.Hie.Gateway.PatientServices.BusinessLogic
{
    /// <summary>
    /// Implements the V3 flavour of the patient service logic. Every field is readonly and set once
    /// in the constructor, so one instance can serve many calls; per-call data travels only through
    /// parameters and locals.
    /// </summary>
    public class PatientServiceV3BusinessLogic : IPatientServiceBusinessLogic
    {
        /// <summary>
        /// Taken from rhioConfig.Pix.V3 at construction and used for endpoint URIs, security
        /// settings, message header values, the audit switch and as the second half of every
        /// MapComposite.
        /// </summary>
        private readonly Contracts.Configuration.Pix.PixV3 v3Config;
        private readonly ICoreLogger logger;
        private readonly ICommunicator communicator;
        private readonly IPatientServicesDao patientServicesDao;

        /// <summary>
        /// Converts MapComposite pairs into HL7 request messages and converts responses back into
        /// result objects; each map call names its target type explicitly.
        /// </summary>
        private readonly IMapperRegistry mapperRegistry;
        /// <summary>
        /// Builds the PIX/PDQ WCF clients and, in the private audit methods, a fresh audit client
        /// per call.
        /// </summary>
        private readonly IServiceFactory serviceFactory;
        /// <summary>
        /// Used only by FindPatient; the other operations audit through their own private methods
        /// instead.
        /// </summary>
        private readonly IPatientServiceV3Audit auditLogic;
        private readonly ISamlTokenProvider samlTokenProvider;
        /// <summary>
        /// Kept whole because GetBehaviors reads the custom SOAP header settings and
        /// GetSamlBehavior needs ExternalSystemId, neither of which live on v3Config.
        /// </summary>
        private readonly Rhio rhioConfig;

        /// <summary>
        /// Reads rhioConfig.Pix.V3 immediately, so rhioConfig and its Pix section must already be
        /// populated when the object is built.
        /// </summary>
        public PatientServiceV3BusinessLogic(IMapperRegistry mapperRegistry, IServiceFactory serviceFactory,
                                             IPatientServiceV3Audit auditLogic, ISamlTokenProvider samlTokenProvider, Rhio rhioConfig, ICoreLogger logger, 
                                             ICommunicator communicator, IPatientServicesDao patientServicesDao)
        {
            this.rhioConfig = rhioConfig;
            v3Config = rhioConfig.Pix.V3;
            this.logger = logger;
            this.communicator = communicator;
            this.patientServicesDao = patientServicesDao;

            this.mapperRegistry = mapperRegistry;
            this.serviceFactory = serviceFactory;
            this.auditLogic = auditLogic;
            this.samlTokenProvider = samlTokenProvider;
        }

        /// <summary>
        /// Returns a one-element list holding the SAML endpoint behavior when SAML is enabled for
        /// V3, otherwise an empty list, so callers can AddRange either way.
        /// </summary>
        public List<IEndpointBehavior> GetSamlBehavior(UserContextBo userContext)
        {
            if (v3Config.Saml.Enabled)
                return new List<IEndpointBehavior> {(IEndpointBehavior) samlTokenProvider.GetSamlBehavior(userContext, rhioConfig.ExternalSystemId, logger, v3Config.Saml) };

            return new List<IEndpointBehavior>();
        }

        /// <summary>
        /// Assembles the WCF endpoint behaviors in a fixed order: custom SOAP header first, then
        /// SAML, then the logging behavior. Each service client receives this method wrapped in a
        /// lambda rather than its result.
        /// </summary>
        public List<IEndpointBehavior> GetBehaviors(UserContextBo userContext)
        {
            var list = new List<IEndpointBehavior>();
            if (rhioConfig.Pix.V3.CustomSoapHeader != null)
            {
                // A configured header section alone is not enough: the behavior is added only with
                // a non-empty FromAddress or UseToAddress set. For example, an empty FromAddress
                // with UseToAddress false adds nothing.
                if (!rhioConfig.Pix.V3.CustomSoapHeader.FromAddress.IsNullOrEmpty() || rhioConfig.Pix.V3.CustomSoapHeader.UseToAddress)
                    list.Add(new CustomSoapHeaderBehavior(rhioConfig.Pix.V3.CustomSoapHeader.FromAddress, rhioConfig.Pix.V3.CustomSoapHeader.UseToAddress, logger));
            }

            // GetSamlBehavior repeats this check, so the outer test only skips an unneeded call.
            if (v3Config.Saml.Enabled)
                list.AddRange(GetSamlBehavior(userContext));

            // The logging behavior is optional and is left out when no logger was supplied.
            if (logger != null)
                list.Add(new LoggableClientBehavior(logger));

            return list;
        }

        /// <summary>
        /// Runs a PDQ demographic query (PRPA_IN201305UV02 out, PRPA_IN201306UV02 back). An
        /// acknowledgement with errors is returned on its own without mapping any patients.
        /// Exceptions are logged and rethrown to the caller.
        /// </summary>
        public PdqSupplierResultsBo FindPatient(PdqBo bo, UserContextBo userContext)
        {
            // Declared outside the try so the finally block can hand whatever request was built to
            // the audit call.
            PrpaIn201305Uv02Request query = null;

            // Starts as an empty result so the finally block can read PatientCollection without a
            // null check even when no mapping took place.
            var result = new PdqSupplierResultsBo();
            var success = false;

            try
            {
                // Must run before mapping: it overwrites bo.MessageId, and GetFindPatientAck later
                // compares the response's target message id with that value.
                RunPdqLogicOnBo(bo);

                var pdq = new MapComposite<PdqBo, PixV3>(bo, v3Config);
                query = mapperRegistry.Map<PrpaIn201305Uv02Request>(pdq);
                
                // The client targets the PDQ URI with the local private-key thumbprint from the
                // PDQ security settings. It uses text message encoding and the behaviors built by
                // GetBehaviors for this user.
                var pdqService = serviceFactory.Create<IPdqSupplierService>(v3Config.Pdq.PdqUri, SecurityHelper.GetCertificateDetails(v3Config.Pdq.Security, CertificateDetail.PrivateLocalThumbPrint), () => GetBehaviors(userContext), WSMessageEncoding.Text);
                var security = v3Config.Pdq.Security;
                // The PDQ security settings go to the communicator alongside the call delegate and
                // the mapped query.
                PrpaIn201306Uv02Response response = communicator.Communicate(security, arg => pdqService.PrpaIn201305Uv02(arg), logger, query);

                // Validation happens before any response mapping, so a mismatched or rejected
                // reply never reaches the mapper.
                var findPatientAck = GetFindPatientAck(response, bo.MessageId);
                if (findPatientAck.HasErrors)
                    return new PdqSupplierResultsBo { Ack = findPatientAck };

                //Fill in some Bo stuff  before sending off

                var pdqSupplier = new MapComposite<PrpaIn201306Uv02Response, PixV3>(response, v3Config);
                // The mapped object replaces the empty result, and success flips to true only
                // after the acknowledgement is attached.
                result = mapperRegistry.Map<PdqSupplierResultsBo>(pdqSupplier);
                result.Ack = findPatientAck;
                success = true;
                return result;
            }
            catch (Exception e)
            {
                // Only the message is logged; the bare throw keeps the original exception and
                // stack trace for the caller.
                logger.Error(e.Message);
                throw;
            }
            finally
            {
                // This runs on success, on an error acknowledgement and on an exception, and
                // passes true as the success flag only on success. On the early error return, result is the
                // fresh object built at the start, not the one returned. If mapping throws, query
                // may still be null here.
                auditLogic.AuditFindPatient(success, userContext, result.PatientCollection, query);
            }
        }

        /// <summary>
        /// Prepares the PDQ input in place. Every call assigns a new GUID as MessageId, discarding
        /// any id the caller set.
        /// </summary>
        private static void RunPdqLogicOnBo(PdqBo bo)
        {
            bo.MessageId = Guid.NewGuid().ToString();
            if (bo.PatientFilter.InternalPatientId != null) //only referenced for the distinction between internal and external
            {
                // With both ids present the external one is cleared, so the filter carries only
                // InternalPatientId.
                if (bo.PatientFilter.ExternalPatientId != null) 
                    bo.PatientFilter.ExternalPatientId = null; 
                else
                    bo.PatientFilter.InternalPatientId = null;
            }
        }

        /// <summary>
        /// Checks a PDQ reply. A null response or body yields the malformed-reply message. Each
        /// acknowledgement is then checked in order, and the first one that either targets a
        /// different message id or has a type code other than "AA" produces an error
        /// acknowledgement. When every entry passes, or the list is empty, the message-less
        /// acknowledgement is returned.
        /// </summary>
        public PatientServiceAckBo GetFindPatientAck(PrpaIn201306Uv02Response returnedAck, string messageId)
        {
            if (returnedAck == null || returnedAck.PRPA_IN201306UV02 == null)
                return new PatientServiceAckBo(Messages.PatientServiceFindPatientReturnedMalformed);

            string message;
            // Unlike CheckPatientAck, entries and their targetMessage are not null-checked here,
            // so a missing part throws, and FindPatient logs and rethrows it.
            foreach (MCCI_MT000300UV01Acknowledgement acknowledgement in returnedAck.PRPA_IN201306UV02.acknowledgement)
            {
                //Check to see if they are each equal
                if (string.Compare(messageId, acknowledgement.targetMessage.id.root, true) != 0)
                {
                    // The format receives the id found in the reply first and the id that was sent
                    // second.
                    message = string.Format(Messages.PdqQueryDifferentMessageId, acknowledgement.targetMessage.id.root,
                                            messageId);
                    return new PatientServiceAckBo(message);
                }

                // The comparison ignores case, so "aa" passes just like "AA", while any other code
                // such as "AE" is treated as an error.
                if (string.Compare(((CD)acknowledgement.typeCode).code, "AA", true) != 0)
                {
                    message = string.Format("TypeCode {0} was returned in acknowledgement.",
                                            ((CD)acknowledgement.typeCode).code);
                    if (acknowledgement.acknowledgementDetail != null)
                    {
                        string ackDetailCode = string.Empty;
                        string ackDetailText = string.Empty;
                        GetFindAckDetail(acknowledgement.acknowledgementDetail, ref ackDetailCode, ref ackDetailText);
                        // Appends the collected detail to the base text, e.g. "TypeCode AE was
                        // returned in acknowledgement. with Ack code: 101, text: bad id".
                        message += string.Format(" with Ack code: {0}, text: {1}", ackDetailCode,ackDetailText);
                    }

                    return new PatientServiceAckBo(message);
                }
            }

            return new PatientServiceAckBo();
        }

        /// <summary>
        /// Collects detail from every acknowledgement detail. Text fragments are concatenated
        /// across details, while the code is overwritten, so the last detail with a non-null code
        /// wins. For texts "x","y" and codes "1","2" the outputs are "xy" and "2". A later code
        /// whose string is empty overwrites with an empty string.
        /// </summary>
        private void GetFindAckDetail(IEnumerable<MCCI_MT000300UV01AcknowledgementDetail> ackDetail, ref string ackDetailCode, ref string ackDetailText)
        {
            // Working in locals means the ref arguments are assigned only once the whole loop has
            // finished.
            string localAckDetailText= string.Empty;
            string localAckDetailCode = string.Empty;
            foreach (MCCI_MT000300UV01AcknowledgementDetail detail in ackDetail)
            {
                if (detail.text != null)
                    localAckDetailText += GetAckDetailText(detail.text);
                if (detail.code != null)
                    localAckDetailCode = GetAckDetailCode(detail.code);
            }

            //now actually set the return ref values
            ackDetailCode = localAckDetailCode;
            ackDetailText = localAckDetailText;
        }

        /// <summary>
        /// Sends a patient add (PRPA_IN201301UV02) to the PIX manager feed endpoint and expects an
        /// MCCI_IN000002UV01 reply. Any exception becomes an error acknowledgement in the result
        /// instead of propagating.
        /// </summary>
        public CreatePatientResultsBo CreatePatient(PatientFeedBo patientFeedBo, UserContextBo userContext)

        {
            CreatePatientResultsBo result = null;
            try
            {
                // A caller-supplied message id is kept, and a GUID is generated only when none is
                // present. CheckPatientAck and the audit both use whichever id ends up here.
                if (patientFeedBo.MessageId.IsNullOrEmpty())
                    patientFeedBo.MessageId = Guid.NewGuid().ToString();

                var patientFeedBoPatient = patientFeedBo.Patient;
                
                //Add some BO items from the practice  
                string key = string.Format("phone_{0}", userContext.PracticeId);
                // The practice phone comes through CacheHelper under a key like "phone_42" for
                // practice 42, with the DAO lookup passed as the factory. UpdatePatient uses the
                // same key format.
                patientFeedBoPatient.PracticePhone =
                    CacheHelper.CacheObject(key,
                                            () => patientServicesDao.GetPracticePhone(userContext.PracticeId));


                var pix = new MapComposite<PatientFeedBo, PixV3>(patientFeedBo, v3Config);
                var query = mapperRegistry.Map<PrpaIn201301Uv02Request>(pix);

                // Create, update and merge all share the PatientFeed URI and security settings.
                var pixService = serviceFactory.Create<IPixManagerService>(v3Config.PatientFeed.PatientFeedUri, SecurityHelper.GetCertificateDetails(v3Config.PatientFeed.Security, CertificateDetail.PrivateLocalThumbPrint), () => GetBehaviors(userContext), WSMessageEncoding.Text);
                var security = v3Config.PatientFeed.Security;
                McciIn000002Uv01Response response = communicator.Communicate(security, arg => pixService.PrpaIn201301Uv02(arg), logger, query);

                // Feed replies must carry the "CA" type code, unlike the "AA" expected for
                // queries.
                var createPatientAck = CheckPatientAck(response, patientFeedBo.MessageId);

                //Match An Hl7AckBo to an Ack Bo and assign to return ack bo hl7ackbo property
                var createPatientHl7Ack = mapperRegistry.Map<Hl7AckBo>(response.MCCI_IN000002UV01);
                createPatientAck.Hl7Ack = createPatientHl7Ack;
                result = new CreatePatientResultsBo
                         {
                             Ack = createPatientAck
                         };
            }
            catch (Exception e)
            {
                // Nothing is logged here; the exception text becomes the acknowledgement message
                // and the method still returns normally.
                result = new CreatePatientResultsBo
                         {
                             Ack = new PatientServiceAckBo(e.Message),
                         };
            }
            finally
            {
                // Success is derived from the acknowledgement that is actually returned, so an
                // error reply and a caught exception both audit as failures.
                bool success = false;
                if (result != null)
                {
                    success = !result.Ack.HasErrors;
                }
                AuditCreatePatient(success, userContext, patientFeedBo.Patient.InternalId, patientFeedBo.MessageId);
            }
            return result;
        }

        /// <summary>
        /// Checks a patient feed reply for create, update and merge. It returns the NULL-reply
        /// message when the response, its body or any needed part of an acknowledgement is missing.
        /// Otherwise it returns an error for the first entry whose target id differs or whose type
        /// code is not "CA", ignoring case. An empty list passes.
        /// </summary>
        public PatientServiceAckBo CheckPatientAck(McciIn000002Uv01Response pixFeedAck, string messageId)
        {
            if (pixFeedAck == null || pixFeedAck.MCCI_IN000002UV01 == null)
                return new PatientServiceAckBo(Messages.PatientServicePatientAckReturnedNULL);

            string message;
            foreach (MCCI_MT000200UV01Acknowledgement acknowledgement in pixFeedAck.MCCI_IN000002UV01.acknowledgement)
            {
                // This null check on each entry lets a partial reply produce a readable error
                // rather than a NullReferenceException.
                if (acknowledgement == null || acknowledgement.targetMessage == null || acknowledgement.targetMessage.id == null || acknowledgement.typeCode == null)
                    return new PatientServiceAckBo(Messages.PatientServicePatientAckReturnedNULL);

                //Check to see if they are each equal
                if (string.Compare(messageId, acknowledgement.targetMessage.id.root, true) != 0)
                {
                    message = string.Format("Patient Feed received message id {0} is different from message id sent {1}",
                                            acknowledgement.targetMessage.id.root,
                                            messageId);
                    return new PatientServiceAckBo(message);
                }

                // "ca" also passes because the comparison ignores case.
                if (string.Compare(((CD)acknowledgement.typeCode).code, "CA", true) != 0)
                {
                    message = string.Format("TypeCode {0} was returned in acknowledgement.",
                                            ((CD)acknowledgement.typeCode).code);
                    if (acknowledgement.acknowledgementDetail != null)
                    {
                        string ackDetailCode = string.Empty;
                        string ackDetailText = string.Empty;
                        GetAckDetail(acknowledgement.acknowledgementDetail, ref ackDetailCode, ref ackDetailText);
                        message += string.Format(" with Ack code: {0}, text: {1}", ackDetailCode, ackDetailText);
                    }
                    return new PatientServiceAckBo(message);
                }
            }
            return new PatientServiceAckBo();
        }

        /// <summary>
        /// Same collection rules as GetFindAckDetail, applied to the MCCI_MT000200 detail type used
        /// by feed replies: texts concatenate, and the last non-null code wins.
        /// </summary>
        private void GetAckDetail(IEnumerable<MCCI_MT000200UV01AcknowledgementDetail> ackDetail, ref string ackDetailCode, ref string ackDetailText)
        {
            string localAckDetailText = string.Empty;
            string localAckDetailCode = string.Empty;
            foreach (MCCI_MT000200UV01AcknowledgementDetail detail in ackDetail)
            {
                if (detail.text != null)
                    localAckDetailText += GetAckDetailText(detail.text);
                if (detail.code != null)
                    localAckDetailCode = GetAckDetailCode(detail.code);
            }

            //now actually set the return ref values
            ackDetailCode = localAckDetailCode;
            ackDetailText = localAckDetailText;
        }

        /// <summary>
        /// Returns the code string, or an empty string when the code is null or empty.
        /// </summary>
        private string GetAckDetailCode(CE detailCode)
        {
            string result = string.Empty;
            if (!string.IsNullOrEmpty(detailCode.code))
            {
                result = detailCode.code;
            }
            return result;
        }

        private string GetAckDetailText(ED detailText)
        {
            // Joins the text fragments in order with nothing between them, e.g. "Unknown " and
            // "patient" give "Unknown patient".
            return detailText.Text.Aggregate(string.Empty, (current, text) => current + text);
        }

        /// <summary>
        /// Reports a create to the audit service when UseAudit is on. PatientUpdated mirrors
        /// success. Both a service error status and any thrown exception are only logged, so
        /// auditing never changes the result CreatePatient returns.
        /// </summary>
        private void AuditCreatePatient(bool success, UserContextBo userContext, string patientId, string messageId)
        {
            if (!v3Config.UseAudit)
                return;
            
            try
            {
                // A new audit client is created on every call rather than kept in a field.
                var auditService = serviceFactory.CreateAuditClient();
                var msg = new AuditCreatePatientRequest
                          {
                              Success = success,
                              UserContext = userContext.ToDto(),
                              ProcessName = "Hie Gateway: Patient Service",
                              SendingApplication = v3Config.MessageHeader.Sending.ApplicationName,
                              SendingFacility = v3Config.ApplicationInfo.SendingSystem.Oid,
                              ReceivingApplication = v3Config.MessageHeader.Receiving.ApplicationName,
                              ReceivingFacility = v3Config.ApplicationInfo.ExternalSystem.Oid,
                              PatientId = patientId,
                              PatientUpdated = success,
                              MessageId = messageId,
                              Version = Hl7Version.v2005
                          };
                var response = auditService.AuditCreatePatient(msg);
                if (response.Status == ServiceStatus.Error)
                    logger.Error("CreatePatient Audit Failed: " + response.Message);
            }
            catch (Exception e)
            {
                logger.Error(string.Format("AuditCreatePatient, exception thrown {0}", e.Message));
            }
        }

        /// <summary>
        /// Runs a PIX identifier query (PRPA_IN201309UV02 out, PRPA_IN201310UV02 back). Each call
        /// gets a fresh GUID message id. Exceptions become an error acknowledgement in the result,
        /// and the audit in the finally block runs on every path.
        /// </summary>
        public PixSupplierResultsBo GetPatientIdentifier(PixBo pixBo, UserContextBo userContext)
        {
            //Sets some defaults for PIXV3
            
            PixSupplierResultsBo result = null;
            // Declared outside the try so the finally block can serialize it for the audit record.
            PrpaIn201309Uv02Request query = null;
            try
            {
                pixBo.MessageId = Guid.NewGuid().ToString();

                var pix = new MapComposite<PixBo, PixV3>(pixBo, v3Config);
                query = mapperRegistry.Map<PrpaIn201309Uv02Request>(pix);

                var pixService = serviceFactory.Create<IPixManagerService>(v3Config.PixQuery.PixQueryUri, SecurityHelper.GetCertificateDetails(v3Config.PixQuery.Security, CertificateDetail.PrivateLocalThumbPrint), () => GetBehaviors(userContext), WSMessageEncoding.Text);
                var security = v3Config.PixQuery.Security;
                PrpaIn201310Uv02Response response = communicator.Communicate(security, arg => pixService.PrpaIn201309Uv02(arg), logger, query);

                var getPatientIdentifierAck = GetPatientIdentifierAck(response, pixBo.MessageId);
                // The early return still passes through the finally block, which audits this
                // error-only result.
                if (getPatientIdentifierAck.HasErrors)
                {
                    result = new PixSupplierResultsBo { AckBo = getPatientIdentifierAck };
                    return result;
                }
                //Fill in some Bo stuff  before sending off
                var pixSupplier = new MapComposite<PrpaIn201310Uv02Response, PixV3>(response, v3Config);

                result = mapperRegistry.Map<PixSupplierResultsBo>(pixSupplier);
                result.AckBo = getPatientIdentifierAck;
            }
            catch (Exception e)
            {
                result = new PixSupplierResultsBo { AckBo = new PatientServiceAckBo(e.Message) };
            }
            finally
            {
                bool success = false;
                if (result != null)
                {
                    success = !result.AckBo.HasErrors;
                }
                // Serialization happens here even when auditing is off, because the UseAudit check
                // lives inside AuditPixQuery.
                string query2 = query.Serialize<PrpaIn201309Uv02Request>(false);
                AuditPixQuery(success, userContext, result, query2);
            }
            return result;
        }

        /// <summary>
        /// Checks a PIX query reply. Only a null response is caught up front. The first entry with
        /// a different target id or a type code other than "AA" yields an error, without
        /// acknowledgement detail text. An empty list passes.
        /// </summary>
        public PatientServiceAckBo GetPatientIdentifierAck(PrpaIn201310Uv02Response serviceAck, string messageId)
        {
            if (serviceAck == null)
                return new PatientServiceAckBo("PatientService GetPatientIdentifier returned NULL instead of an ACK." );

            string message;
            foreach (MCCI_MT000300UV01Acknowledgement acknowledgement in serviceAck.PRPA_IN201310UV02.acknowledgement)
            {
                //Check to see if they are each equal
                if (string.Compare(messageId, acknowledgement.targetMessage.id.root, true) !=
                    0)
                {
                    message =
                        string.Format("PIX Query received message id {0} is different from message id sent {1}",
                                      acknowledgement.targetMessage.id.root, messageId);
                    return new PatientServiceAckBo(message);
                }

                // Case-insensitive, so "aa" is accepted as well.
                if (string.Compare(((CD)acknowledgement.typeCode).code, "AA", true) != 0)
                {
                    message = string.Format("TypeCode {0} was returned in acknowledgement",
                                            ((CD)acknowledgement.typeCode).code);
                    return new PatientServiceAckBo(message);
                }
            }
            return new PatientServiceAckBo();
        }

        /// <summary>
        /// Records a PIX query with the serialized request and the patient's ExternalId from the
        /// result when UseAudit is on. Any exception while building or sending the audit request is
        /// caught and logged, so the query result is returned unchanged.
        /// </summary>
        private void AuditPixQuery(bool success, UserContextBo userContext, PixSupplierResultsBo result, string query)
        {
            if (!v3Config.UseAudit)
                return;
            try
            {
                var msg = new AuditPixQueryRequest()
                          {
                              Success = success,
                              UserContext = userContext.ToDto(),
                              ProcessName = "Hie Gateway: Patient Service",
                              SendingApplication = v3Config.MessageHeader.Sending.ApplicationName,
                              SendingFacility = v3Config.ApplicationInfo.SendingSystem.Oid,
                              ReceivingApplication = v3Config.MessageHeader.Receiving.ApplicationName,
                              ReceivingFacility = v3Config.ApplicationInfo.ExternalSystem.Oid,
                              PatientId = result.Patient.ExternalId,
                              Query = query,
                              Version = Hl7Version.v2005
                          };


                var auditService = serviceFactory.CreateAuditClient();
                var response = auditService.AuditPixQuery(msg);
                // A service-reported error is logged, not thrown.
                if (response.Status == ServiceStatus.Error)
                    logger.Error("FindPatient Audit Failed: " + response.Message);
            }
            catch (Exception e)
            {
                logger.Error(string.Format("AuditCreatePatient, exception thrown {0}", e.Message));
            }
        }

        /// <summary>
        /// Sends a patient revise (PRPA_IN201302UV02) to the feed endpoint. It follows the same
        /// steps as CreatePatient, including the cached practice phone lookup, and audits through
        /// AuditUpdatePatient.
        /// </summary>
        public CreatePatientResultsBo UpdatePatient(PatientFeedBo patientFeedBo, UserContextBo userContext)

        {
            CreatePatientResultsBo result = null;
            try
            {
                if (patientFeedBo.MessageId.IsNullOrEmpty())
                    patientFeedBo.MessageId = Guid.NewGuid().ToString();

                var patientFeedBoPatient = patientFeedBo.Patient;

                //Add some BO items from the practice  
                var key = string.Format("phone_{0}", userContext.PracticeId);
                
                patientFeedBoPatient.PracticePhone =
                    CacheHelper.CacheObject(key,
                                            () => patientServicesDao.GetPracticePhone(userContext.PracticeId));

                //Build up crap for the query

                var patientFeed = new MapComposite<PatientFeedBo, PixV3>(patientFeedBo, v3Config);
                // Only the target request type differs from CreatePatient's mapping step.
                var query = mapperRegistry.Map<PrpaIn201302Uv02Request>(patientFeed);

                var pixService = serviceFactory.Create<IPixManagerService>(v3Config.PatientFeed.PatientFeedUri, SecurityHelper.GetCertificateDetails(v3Config.PatientFeed.Security, CertificateDetail.PrivateLocalThumbPrint), () => GetBehaviors(userContext), WSMessageEncoding.Text);
                var security = v3Config.PatientFeed.Security;
                McciIn000002Uv01Response response = communicator.Communicate(security, arg => pixService.PrpaIn201302Uv02(arg), logger, query);
                var updatePatientAck = CheckPatientAck(response, patientFeedBo.MessageId);


                // As in CreatePatient, the HL7 acknowledgement is attached whether or not
                // CheckPatientAck found an error.
                var updatePatientHl7Ack = mapperRegistry.Map<Hl7AckBo>(response.MCCI_IN000002UV01);
                updatePatientAck.Hl7Ack = updatePatientHl7Ack;
                result = new CreatePatientResultsBo
                         {
                             Ack = updatePatientAck,
                         };
            }
            catch (Exception e)
            {
                result = new CreatePatientResultsBo
                         {
                             Ack = new PatientServiceAckBo(e.Message),
                         };
            }
            finally
            {
                bool success = false;
                if (result != null)
                {
                    success = !result.Ack.HasErrors;
                }
                // Audits with the patient's InternalId and the message id used for the request.
                AuditUpdatePatient(success, userContext, patientFeedBo.Patient.InternalId, patientFeedBo.MessageId);
            }
            return result;
        }

        /// <summary>
        /// Reports an update through AuditUpdatePatient, passing false where AuditMergePatient
        /// passes true with the same request type. Errors are only logged.
        /// </summary>
        private void AuditUpdatePatient(bool success, UserContextBo userContext, string patientId, string messageId)
            {
            if (!v3Config.UseAudit)
                return;
            
                try
                {
                    var auditService = serviceFactory.CreateAuditClient();
                    var msg = new AuditUpdatePatientRequest
                              {
                                  Success = success,
                                  UserContext = userContext.ToDto(),
                                  ProcessName = "Hie Gateway: Patient Service",
                                  SendingApplication = v3Config.MessageHeader.Sending.ApplicationName,
                                  SendingFacility = v3Config.ApplicationInfo.SendingSystem.Oid,
                                  ReceivingApplication = v3Config.MessageHeader.Receiving.ApplicationName,
                                  ReceivingFacility = v3Config.ApplicationInfo.ExternalSystem.Oid,
                                  PatientId = patientId,
                                  PatientUpdated = success,
                                  MessageId = messageId,
                                  Version = Hl7Version.v2005
                              };
                    var response = auditService.AuditUpdatePatient(msg, false);
                    if (response.Status == ServiceStatus.Error)
                        logger.Error("Update Patient Audit Failed: " + response.Message);
                }
                catch (Exception e)
                {
                    logger.Error(string.Format("AuditUpdatePatient, exception thrown {0}", e.Message));
                }
            }

        /// <summary>
        /// Sends a patient merge (PRPA_IN201304UV02) to the feed endpoint. Unlike create and
        /// update, it does not look up the practice phone before mapping.
        /// </summary>
        public CreatePatientResultsBo MergePatient(PatientFeedBo patientFeedBo, UserContextBo userContext)

        {
            CreatePatientResultsBo result = null;
            try
            {
                if (patientFeedBo.MessageId.IsNullOrEmpty())
                    patientFeedBo.MessageId = Guid.NewGuid().ToString();
               
                var patientFeed = new MapComposite<PatientFeedBo, PixV3>(patientFeedBo, v3Config);
                // Only the target request type distinguishes this from the create and update
                // mappings.
                var query = mapperRegistry.Map<PrpaIn201304Uv02Request>(patientFeed);

                var pixService = serviceFactory.Create<IPixManagerService>(v3Config.PatientFeed.PatientFeedUri, SecurityHelper.GetCertificateDetails(v3Config.PatientFeed.Security, CertificateDetail.PrivateLocalThumbPrint), () => GetBehaviors(userContext), WSMessageEncoding.Text);
                var security = v3Config.PatientFeed.Security;
                McciIn000002Uv01Response response = communicator.Communicate(security, arg => pixService.PrpaIn201304Uv02(arg), logger, query);

                var mergePatientAck = CheckPatientAck(response, patientFeedBo.MessageId);


                var mergePatientHl7Ack = mapperRegistry.Map<Hl7AckBo>(response.MCCI_IN000002UV01);
                mergePatientAck.Hl7Ack = mergePatientHl7Ack;
                result = new CreatePatientResultsBo
                         {
                             Ack = mergePatientAck,
                         };
            }
            catch (Exception e)
            {
                result = new CreatePatientResultsBo
                         {
                             Ack = new PatientServiceAckBo(e.Message),
                         };
            }
            finally
            {
                bool success = false;
                if (result != null)
                {
                    success = !result.Ack.HasErrors;
                }
                AuditMergePatient(success, userContext, patientFeedBo.Patient.InternalId, patientFeedBo.MessageId);
            }
            return result;
        }

        /// <summary>
        /// Merges are audited with the update request type and the same audit operation as updates,
        /// with true as the second argument. Errors are only logged.
        /// </summary>
        private void AuditMergePatient(bool success, UserContextBo userContext, string patientId, string messageId)
        {
            if (!v3Config.UseAudit)
                return;

            try
            {
                var auditService = serviceFactory.CreateAuditClient();
                var msg = new AuditUpdatePatientRequest
                          {
                              Success = success,
                              UserContext = userContext.ToDto(),
                              ProcessName = "Hie Gateway: Patient Service",
                              SendingApplication = v3Config.MessageHeader.Sending.ApplicationName,
                              SendingFacility = v3Config.ApplicationInfo.SendingSystem.Oid,
                              ReceivingApplication = v3Config.MessageHeader.Receiving.ApplicationName,
                              ReceivingFacility = v3Config.ApplicationInfo.ExternalSystem.Oid,
                              PatientId = patientId,
                              PatientUpdated = success,
                              MessageId = messageId,
                              Version = Hl7Version.v2005
                          };
                // The true flag here is the only thing that sets this audit call apart from
                // AuditUpdatePatient.
                var response = auditService.AuditUpdatePatient(msg, true);
                if (response.Status == ServiceStatus.Error)
                    logger.Error("Patient Merge Audit Failed: " + response.Message);
            }
            catch (Exception e)
            {
                logger.Error(string.Format("AuditMergePatient, exception thrown {0}", e.Message));
            }
        }



        /// <summary>
        /// Serializes any message with Serialize(false) and writes it at Info level after the given
        /// prefix, with no separator between them.
        /// </summary>
        public void LogSerializedMessage<TMessage>(TMessage query, string message) where TMessage : class
        {
            string st = query.Serialize<TMessage>(false);
            logger.Info(message + st);
        }
    }
}
