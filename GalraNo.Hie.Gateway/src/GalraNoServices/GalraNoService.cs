/*
 * Turns gateway requests into business-layer calls, lookups or forwarded messages, and wraps each
 * outcome in a status response. There are three routes. Document, submission set, notify-provider
 * and find-patients requests are mapped to an EZiREM, sent as XML text through a content
 * generation service made by serviceFactory, and that service's status and message are copied
 * back. Provider, direct address, referral and delivery requests call bl directly. Code, consent,
 * document and registration requests go to galraNoCodeFinder. Most methods catch any exception,
 * log it, and return an Error status carrying the exception message; FindCodes has no catch.
 */
using System;
using System.Collections.Generic;
using AutoMapper;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Behaviors;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.GalraNoServices.BL;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.CrossReferenceManager;
using GalraNo.Interfaces.RosettaMgr;
using ConsentType = GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts.HieConsentType;
using HieConsentType = GalraNo.Interfaces.BusinessLogicLayer.ConsentType;
using CodeType = GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts.CodeType;
using ServiceStatus=GalraNo.Hie.Gateway.Contracts.ServiceStatus;
using IConsentUploadService = GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts.IConsentUploadService;
using StoreHieDocumentRequest = GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts.StoreHieDocumentRequest;
using StoreHieDocumentResponse = GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts.StoreHieDocumentResponse;
using GalraNo.Hie.Gateway.GalraNoServices.Mappers;

namespace GalraNo.Hie.Gateway.GalraNoServices
{
    /// <summary>
    /// Each operation below reads RhioConfig and RhioLogger without qualification, and the base is
    /// built from the configuration resolver given to the constructor.
    /// </summary>
    [HieGatewayBehavior]
    public class GalraNoService : HieGatewayEnvDescriptor, Contracts.GalraNoServices.ServiceContracts.IGalraNoService
    {        
        /// <summary>
        /// Business-layer dependency for provider ids, direct addresses, template referral updates,
        /// delivery status and message packaging.
        /// </summary>
        private readonly IGalraNoServiceBusinessLogic bl;
        private readonly IMapperRegistry mapperRegistry;
        /// <summary>
        /// Lookup dependency for codes, consent, document existence, on-demand registrations and
        /// document content; FindCodes writes UserContextBo onto it, so it also holds per-request
        /// state.
        /// </summary>
        private readonly IGalraNoCodeFinder galraNoCodeFinder;
        /// <summary>
        /// Used to create a fresh content generation service inside each forwarding call rather
        /// than keeping one in a field.
        /// </summary>
        private readonly IServiceFactory serviceFactory;

        /// <summary>
        /// Stores the injected dependencies as given, with no null checks. A null dependency shows
        /// up only when an operation uses it, as an exception that the operation's catch turns into
        /// an Error response, or that escapes from FindCodes.
        /// </summary>
        public GalraNoService(
            IRhioConfigurationResolver configurationResolver, 
            IGalraNoServiceBusinessLogic bl,
            IGalraNoCodeFinder galraNoCodeFinder,
            IMapperRegistry mapperRegistry,
            IServiceFactory serviceFactory)
            : base(configurationResolver)
        {
            this.bl = bl;
            this.galraNoCodeFinder = galraNoCodeFinder;
            this.mapperRegistry = mapperRegistry;
            this.serviceFactory = serviceFactory;
        }

        /// <summary>
        /// Every public operation in this class carries this same attribute.
        /// </summary>
        [HieGatewayRequestValidation]
        public StoreHieDocumentResponse StoreHieDocument(StoreHieDocumentRequest requestDto)
        {
            try
            {
                // The mapper is built per call with the configured ExternalSystemId, not with any
                // system id from the request's user context.
                MapHieDocumentToIrem mapper = new MapHieDocumentToIrem(RhioConfig.ExternalSystemId);
                EZiREM irem = mapper.Map(requestDto);

                // The mapped message travels only as the string from InnerXml, together with the
                // caller's user context and external message.
                Contracts.GalraNoServices.DataContracts.StoreIremRequest request = new Contracts.GalraNoServices.DataContracts.StoreIremRequest
                {
                    Irem = irem.InnerXml,
                    UserContext = requestDto.UserContext,
                    ExternalMsg= requestDto.ExternalMsg
                };

                Contracts.GalraNoServices.ServiceContracts.IContentGenerationService service = serviceFactory.CreateContentGenerationService();
                
                // The downstream status and message are passed through unchanged, so a failure
                // reported by the service stays a failure here without any exception.
                Contracts.MessageResponse<ServiceStatus> response = service.StoreHieDocument(request);

                return new StoreHieDocumentResponse(response.Status, response.Message);
            }
            catch (Exception ex)
            {
                // The log line holds the message and stack trace separated by a newline, but the
                // caller receives only the message with Error status.
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new StoreHieDocumentResponse(ServiceStatus.Error, ex.Message);
            }
        }

        [HieGatewayRequestValidation]
        public Contracts.GalraNoServices.DataContracts.StoreHieSubmissionSetResponse StoreHieSubmissionSet(
            Contracts.GalraNoServices.DataContracts.StoreHieSubmissionSetRequest requestDto)
        {
            try
            {
                // Same mapper type as StoreHieDocument; the Map overload chosen here takes the
                // submission set request.
                MapHieDocumentToIrem mapper = new MapHieDocumentToIrem(RhioConfig.ExternalSystemId);
                EZiREM irem = mapper.Map(requestDto);

                var request = new Contracts.GalraNoServices.DataContracts.StoreIremRequest
                {
                    Irem = irem.InnerXml,
                    UserContext = requestDto.UserContext,
                    ExternalMsg = requestDto.ExternalMsg
                };

                // The inconsistent patient list is copied into a new list only when it has
                // entries; for a null or empty input the property on the outgoing request is left
                // unset.
                if(!requestDto.InconsistentPatientInfo.IsNullOrEmpty())
                    request.InconsistentPatientInfo = new List<Contracts.XdsClientServices.DataContracts.XdsPatient>(requestDto.InconsistentPatientInfo);

                Contracts.GalraNoServices.ServiceContracts.IContentGenerationService service = serviceFactory.CreateContentGenerationService();

                // A submission set is forwarded through the same StoreHieDocument operation used
                // for single documents; the difference lies in the mapped XML and the optional
                // patient list.
                Contracts.MessageResponse<ServiceStatus> response = service.StoreHieDocument(request);

                return new Contracts.GalraNoServices.DataContracts.StoreHieSubmissionSetResponse(response.Status, response.Message);
            }
            catch (Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.DataContracts.StoreHieSubmissionSetResponse(ServiceStatus.Error, ex.Message);
            }
        }
        
        [HieGatewayRequestValidation]
        public Contracts.GalraNoServices.DataContracts.NotifyProviderResponse NotifyProvider(Contracts.GalraNoServices.DataContracts.NotifyProviderRequest requestDto)
        {
            try
            {
                // Uses a separate mapper for notifications, and the outgoing request carries no
                // ExternalMsg, unlike the document paths.
                MapNotifyProviderRequestToIrem mapper = new MapNotifyProviderRequestToIrem(RhioConfig.ExternalSystemId);
                EZiREM irem = mapper.Map(requestDto);

                Contracts.GalraNoServices.DataContracts.StoreIremRequest request = new Contracts.GalraNoServices.DataContracts.StoreIremRequest
                {
                    Irem = irem.InnerXml,
                    UserContext = requestDto.UserContext
                };

                Contracts.GalraNoServices.ServiceContracts.IContentGenerationService service = serviceFactory.CreateContentGenerationService();
                
                // Calls the service's NotifyProvider operation instead of StoreHieDocument, and
                // relays its status and message.
                Contracts.MessageResponse<ServiceStatus> response = service.NotifyProvider(request);                

                return new Contracts.GalraNoServices.DataContracts.NotifyProviderResponse(response.Status, response.Message);
            }
            catch (Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.DataContracts.NotifyProviderResponse(ServiceStatus.Error, ex.Message);
            }
        }

        /// <summary>
        /// Without a try/catch, any exception from mapping or lookup propagates to the caller
        /// instead of becoming an Error response. When the method does return, the status is always
        /// Success.
        /// </summary>
        [HieGatewayRequestValidation]
        public Contracts.MessageResponse<ServiceStatus, FindCodesResponseDto> FindCodes(FindCodesRequestDto requestDto)
        {
            var response = new FindCodesResponseDto {CodesFound = new Dictionary<CodeType, CodeDto>()};
            
            // The user context is converted with the static AutoMapper Mapper, while the codes go
            // through mapperRegistry. It is assigned before the loop so every FindCode call in
            // this request runs after the finder has this request's user context.
            galraNoCodeFinder.UserContextBo = Mapper.Map <UserContextDto,UserContextBo>(requestDto.UserContext);

            foreach(var code in requestDto.GalraNoCodes)
            {
                // Each entry is handled in three steps: its key becomes a CrossReferenceType, its
                // value is looked up with that type, and the result becomes a CodeDto. For
                // example, a request with two entries yields a dictionary with the same two keys,
                // each holding the mapped lookup result.
                var type = mapperRegistry.Map<CrossReferenceType>(code.Key);
                var foundCode = galraNoCodeFinder.FindCode(code.Value, type);
                var foundCodesDto = mapperRegistry.Map<CodeDto>(foundCode);
                // Dictionary.Add throws ArgumentException if a key is added twice; results are
                // stored under the caller's original key, not the mapped CrossReferenceType.
                response.CodesFound.Add(code.Key, foundCodesDto);
            }

            return new Contracts.MessageResponse<ServiceStatus, FindCodesResponseDto>(ServiceStatus.Success, response);
        }

        [HieGatewayRequestValidation]
        public Contracts.MessageResponse<ServiceStatus> AuditHieTransaction(
            Contracts.GalraNoServices.DataContracts.HieTransactionAuditRequestDto requestDto)
        {            
            try
            {
                // The request DTO is converted to the business object through mapperRegistry and
                // handed to bl. On success the response carries an empty message.
                var auditBo = mapperRegistry.Map<HieTransactionAuditBo>(requestDto);
                bl.AuditHieTransaction(auditBo);

                return new Contracts.MessageResponse<ServiceStatus>(ServiceStatus.Success, string.Empty);
            }
            catch(Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.MessageResponse<ServiceStatus>(ServiceStatus.Success, ex.Message);
            }            
        }

        [HieGatewayRequestValidation]
        public Contracts.GalraNoServices.ServiceContracts.GetProviderIdForNpiResponse GetProviderIdForNpi(
            Contracts.GalraNoServices.ServiceContracts.GetProviderIdForNpiRequest request)
        {
            try
            {
                // The Guid from bl is set on the Success response; on an exception the Error
                // response leaves ProviderId unset.
                Guid providerId = bl.GetProviderIdForNpi(request.Npi);

                return new Contracts.GalraNoServices.ServiceContracts.GetProviderIdForNpiResponse(ServiceStatus.Success) { ProviderId = providerId };
            }
            catch (Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.ServiceContracts.GetProviderIdForNpiResponse(ServiceStatus.Error, ex.Message);
            }
        }

        [HieGatewayRequestValidation]
        public Contracts.GalraNoServices.ServiceContracts.GetProviderIdForUserResponse GetProviderIdForUser(Contracts.GalraNoServices.ServiceContracts.GetProviderIdForUserRequest request)
        {
            try
            {
                // Same pattern as the NPI lookup, keyed by the request's UserId instead.
                Guid providerId = bl.GetProviderIdForUser(request.UserId);

                return new Contracts.GalraNoServices.ServiceContracts.GetProviderIdForUserResponse(ServiceStatus.Success) { ProviderId = providerId };
            }
            catch (Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.ServiceContracts.GetProviderIdForUserResponse(ServiceStatus.Error, ex.Message);
            }
        }

        [HieGatewayRequestValidation]
        public Contracts.GalraNoServices.ServiceContracts.GetDirectAddressForInboundProviderResponse GetDirectAddressForInboundProvider(Contracts.GalraNoServices.ServiceContracts.GetDirectAddressForInboundProviderRequest request)
        {
            try
            {
                // The system id comes from the caller's user context and is parsed here. For
                // example, "12" becomes 12, while a non-numeric value throws FormatException and a
                // null throws ArgumentNullException; both are caught and returned as Error. The
                // mapping methods instead use RhioConfig.ExternalSystemId.
                string directAddress = bl.GetDirectAddressForInboundProvider(request.UserContext.PracticeId, request.ProviderId, Int32.Parse(request.UserContext.ExternalSystemId));

                return new Contracts.GalraNoServices.ServiceContracts.GetDirectAddressForInboundProviderResponse(ServiceStatus.Success) { DirectAddress = directAddress };
            }
            catch (Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.ServiceContracts.GetDirectAddressForInboundProviderResponse(ServiceStatus.Error, ex.Message);
            }
        }

        [HieGatewayRequestValidation]
        public Contracts.GalraNoServices.ServiceContracts.GetDirectAddressForOutboundProviderResponse GetDirectAddressForOutboundProvider(Contracts.GalraNoServices.ServiceContracts.GetDirectAddressForOutboundProviderRequest request)
        {
            try
            {
                // The outbound lookup takes the request's ExternalPracticeId rather than the user
                // context's PracticeId, and the argument order is provider, external practice,
                // system id.
                string directAddress = bl.GetDirectAddressForOutboundProvider(request.ProviderId, request.ExternalPracticeId, Int32.Parse(request.UserContext.ExternalSystemId));

                return new Contracts.GalraNoServices.ServiceContracts.GetDirectAddressForOutboundProviderResponse(ServiceStatus.Success) { DirectAddress = directAddress };
            }
            catch (Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.ServiceContracts.GetDirectAddressForOutboundProviderResponse(ServiceStatus.Error, ex.Message);
            }
        }

        [HieGatewayRequestValidation]
        public Contracts.GalraNoServices.ServiceContracts.GetOutboundDetailsFromEmailResponse GetOutboundDetailsFromEmail(Contracts.GalraNoServices.ServiceContracts.GetOutboundDetailsFromEmailRequest request)
        {
            try
            {
                // The request's ExternalSystemId is passed through as it is, without the
                // Int32.Parse used by the direct address lookups.
                OutboundReferralRecipientInfoDto outboundReferralRecipientInfoDto = bl.GetOutboundDetailsFromEmail(request.Email, request.ExternalSystemId);

                return new Contracts.GalraNoServices.ServiceContracts.GetOutboundDetailsFromEmailResponse(ServiceStatus.Success) { OutboundReferralRecipientInfoDto = outboundReferralRecipientInfoDto };
            }
            catch (Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.ServiceContracts.GetOutboundDetailsFromEmailResponse(ServiceStatus.Error, ex.Message);
            }
        }

        [HieGatewayRequestValidation]
        public Contracts.GalraNoServices.DataContracts.GetDirectAddressForOutboundExternalPracticeResponse GetDirectAddressForOutboundExternalPractice(Contracts.GalraNoServices.DataContracts.GetDirectAddressForOutboundExternalPracticeRequest request)
        {
            try
            {
                // The practice-level lookup takes no provider id; the system id is parsed from the
                // user context as in the other direct address calls, with the same Error result on
                // bad input.
                string directAddress = bl.GetDirectAddressForOutboundExternalPractice(request.ExternalPracticeId ,Int32.Parse(request.UserContext.ExternalSystemId) );
                
                return new Contracts.GalraNoServices.DataContracts.GetDirectAddressForOutboundExternalPracticeResponse(ServiceStatus.Success) { DirectAddress = directAddress };
            }
            catch (Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.DataContracts.GetDirectAddressForOutboundExternalPracticeResponse(ServiceStatus.Error, ex.Message);
            }   
        }

        [HieGatewayRequestValidation]
        public Contracts.GalraNoServices.DataContracts.PatientConsentedResponse PatientConsented(Contracts.GalraNoServices.DataContracts.PatientConsentedRequest request)
        {
            try
            {
                // The using aliases at the top swap names. Here ConsentType means the contract's
                // HieConsentType, and HieConsentType means the business layer's ConsentType, so
                // this converts from the contract value to the business-layer value.
                var type = Mapper.Map<ConsentType, HieConsentType>(request.ConsentType);

                // This check is scoped to the enterprise and practice in the caller's user context
                // for the given person.
                bool hasConsent = galraNoCodeFinder.HasConsent(
                    request.UserContext.EnterpriseId, 
                    request.UserContext.PracticeId, 
                    request.PersonId,
                    type);

                return new Contracts.GalraNoServices.DataContracts.PatientConsentedResponse(ServiceStatus.Success) {HasConsent = hasConsent};
            }
            catch (Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.DataContracts.PatientConsentedResponse(ServiceStatus.Error, ex.Message);
            }
        }

        [HieGatewayRequestValidation]
        public Contracts.GalraNoServices.DataContracts.PatientConsentedResponse PatientConsentedForAnyPractice(Contracts.GalraNoServices.DataContracts.PatientConsentedForAnyPracticeRequest request)
        {
            try
            {
                var type = Mapper.Map<ConsentType, HieConsentType>(request.ConsentType);

                // This overload takes the practice list from the request and uses no ids from the
                // user context; the conversion of consent type is the same as in PatientConsented.
                bool hasConsent = galraNoCodeFinder.HasConsent(
                    request.Practices,
                    request.PersonId,
                    type);

                return new Contracts.GalraNoServices.DataContracts.PatientConsentedResponse(ServiceStatus.Success) { HasConsent = hasConsent };
            }
            catch (Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.DataContracts.PatientConsentedResponse(ServiceStatus.Error, ex.Message);
            }
        }

        [HieGatewayRequestValidation]
        public Contracts.GalraNoServices.DataContracts.HieDocumentExistsResponse HieDocumentExists(Contracts.GalraNoServices.DataContracts.HieDocumentExistsRequest request)
        {
            try
            {
                // Existence is judged by the finder from enterprise, practice, person and the
                // supplied contents; the boolean is returned as-is.
                bool exists = galraNoCodeFinder.DocumentExists(
                    request.UserContext.EnterpriseId, 
                    request.UserContext.PracticeId, 
                    request.PersonId, 
                    request.Contents);

                return new Contracts.GalraNoServices.DataContracts.HieDocumentExistsResponse(ServiceStatus.Success) { Exists = exists };
            }
            catch (Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.DataContracts.HieDocumentExistsResponse(ServiceStatus.Error, ex.Message);
            }
        }
        
        [HieGatewayRequestValidation]
        public Contracts.GalraNoServices.DataContracts.OnDemandRegistrationExistsResponse OnDemandRegistrationExists(
            Contracts.GalraNoServices.DataContracts.OnDemandRegistrationExistsRequest request)
        {
            try
            {
                OnDemandRegistration registration; 
                // The registration comes back through the out parameter. It is mapped into the
                // response whether or not exists is true, so the response carries whatever the
                // finder assigned.
                bool exists = galraNoCodeFinder.RegistrationExists(request.DocumentId, out registration);

                return new Contracts.GalraNoServices.DataContracts.OnDemandRegistrationExistsResponse(ServiceStatus.Success)
                {
                    Exist = exists,
                    Registration = mapperRegistry.Map<OnDemandRegistrationDto>(registration)
                };
            }
            catch (MultipleOnDemandRegistrationException ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.DataContracts.OnDemandRegistrationExistsResponse(ServiceStatus.Error, ex.Message) { MultipleRegistrationFailure = true };
            }
            catch (Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.DataContracts.OnDemandRegistrationExistsResponse(ServiceStatus.Error, ex.Message);
            }
        }

        [HieGatewayRequestValidation]
        public Contracts.GalraNoServices.DataContracts.GetOnDemandDocumentResponse GetOnDemandDocument(Contracts.GalraNoServices.DataContracts.GetOnDemandDocumentRequest request)
        {
            try
            {
                byte[] content;
                string uniqueId;
                string uuid;

                // The finder fills all three out values; they are copied into the response without
                // change.
                galraNoCodeFinder.GetDocumentContent(
                        request.UserContext.EnterpriseId, 
                        request.UserContext.PracticeId, 
                        request.PersonId, 
                        request.ExternalDocumentId, 
                        out content, 
                        out uniqueId, 
                        out uuid);

                return new Contracts.GalraNoServices.DataContracts.GetOnDemandDocumentResponse(ServiceStatus.Success) {
                    DocumentContent = content, 
                    DocumentUniqueId = uniqueId, 
                    DocumentUuid = uuid
                };
            }
            catch (Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.DataContracts.GetOnDemandDocumentResponse(ServiceStatus.Error, ex.Message);
            }
        }

        [HieGatewayRequestValidation]
        public Contracts.GalraNoServices.DataContracts.FindPatientsResponse FindPatients(Contracts.GalraNoServices.DataContracts.FindPatientsRequest request)
        {
            try
            {
                // Follows the same forwarding route as StoreHieDocument but with its own mapper,
                // and calls the service's FindPatients operation.
                var mapper = new MapFindPatientsRequestToIrem(RhioConfig.ExternalSystemId);
                EZiREM irem = mapper.Map(request);

                var sendRequest = new Contracts.GalraNoServices.DataContracts.StoreIremRequest
                {
                    Irem = irem.InnerXml,
                    UserContext = request.UserContext
                };

                Contracts.GalraNoServices.ServiceContracts.IContentGenerationService service = serviceFactory.CreateContentGenerationService();
                Contracts.MessageResponse<ServiceStatus> response = service.FindPatients(sendRequest);

                return new Contracts.GalraNoServices.DataContracts.FindPatientsResponse(response.Status, response.Message);
            }
            catch (Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.DataContracts.FindPatientsResponse(ServiceStatus.Error, ex.Message);
            }
        }

        [HieGatewayRequestValidation]
        public Contracts.GalraNoServices.DataContracts.SetTemplateReferralCrossReferenceIdResponse SetTemplateReferralCrossReferenceId(Contracts.GalraNoServices.DataContracts.SetTemplateReferralCrossReferenceIdRequest request)
        {
            try
            {
                int userId;
                // A UserId that does not parse, such as "" or "abc", becomes 0; "42" becomes 42.
                // TryParse already sets the out value to 0 on failure, and the branch makes that
                // result explicit.
                if (!Int32.TryParse(request.UserContext.UserId, out userId))
                {
                    userId = 0;
                }

                // The system id here comes from RhioConfig, not from the request, and the parsed
                // user id is passed last.
                bl.SetTemplateReferralCrossReferenceId(
                    RhioConfig.ExternalSystemId, 
                    request.OrderId, 
                    request.ExternalId, 
                    request.MessageId, 
                    userId);

                return new Contracts.GalraNoServices.DataContracts.SetTemplateReferralCrossReferenceIdResponse(ServiceStatus.Success);
            }
            catch (Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.DataContracts.SetTemplateReferralCrossReferenceIdResponse(ServiceStatus.Error, ex.Message);
            }
        }

        [HieGatewayRequestValidation]
        public Contracts.GalraNoServices.DataContracts.SetTemplateReferralStatusResponse SetTemplateReferralStatus(Contracts.GalraNoServices.DataContracts.SetTemplateReferralStatusRequest request)
        {
            try
            {
                int userId;
                if (!Int32.TryParse(request.UserContext.UserId, out userId))
                {
                    userId = 0;
                }

                // Only the order id, MDN status and parsed user id reach bl; a non-numeric user id
                // arrives as 0.
                bl.SetTemplateReferralStatus(
                    request.OrderId, 
                    request.MDNStatus, 
                    userId);

                return new Contracts.GalraNoServices.DataContracts.SetTemplateReferralStatusResponse(ServiceStatus.Success);
            }
            catch (Exception ex)
            {
                RhioLogger.Error(string.Format("{0}\n{1}", ex.Message, ex.StackTrace));
                return new Contracts.GalraNoServices.DataContracts.SetTemplateReferralStatusResponse(ServiceStatus.Error, ex.Message);
            }
        }

        [HieGatewayRequestValidation]
        public SetDeliveryHieDocumentStatusResponse SetDeliveryHieSubSetStatus(SetDeliveryHieDocumentStatusRequest request)
        {
            try
            {
                int userId;

                // The return value is ignored; on failure C# sets userId to 0, which gives the
                // same outcome as the explicit branch in the template referral methods.
                Int32.TryParse(request.UserContext.UserId, out userId);

                // Argument order matters for bl: transaction id, package id, MDN status, the flag
                // for unknown success, comments, and then the user id.
                bl.SetDeliveryHieSubSetStatus(request.TransactionId,
                                              request.PackageId,
                                              request.MdnStatus,
                                              request.SetFailedIfSucessNotKnown,
                                              request.Comments,
                                              userId);

                return new SetDeliveryHieDocumentStatusResponse(ServiceStatus.Success);
            }
            catch (Exception ex)
            {
                // This catch logs only the message, without a stack trace. It also logs the inner
                // exception's message when one exists and is non-empty, but the response still
                // returns just the outer message.
                RhioLogger.Error(ex.Message);

                if (ex.InnerException != null && !ex.InnerException.Message.IsNullOrEmpty())
                {
                    RhioLogger.Error(ex.InnerException.Message);
                }

                return new SetDeliveryHieDocumentStatusResponse(ServiceStatus.Error,ex.Message);
            }
        }

        [HieGatewayRequestValidation]
        public GetDeliveryHieStatusResponse GetDeliveryHieStatus(SequenceRequest request)
        {
            try
            {
                // The bl call runs inside the object initializer, after the Success response is
                // constructed; an exception there skips the return, and the catch builds an Error
                // response instead.
                return new GetDeliveryHieStatusResponse(ServiceStatus.Success)
                {
                    MdnStatus = bl.GetDeliveryHieStatus(request.SequenceId)
                };
            }
            catch (Exception ex)
            {
                RhioLogger.Error(ex.Message);

                if (ex.InnerException != null && !ex.InnerException.Message.IsNullOrEmpty())
                {
                    RhioLogger.Error(ex.InnerException.Message);
                }

                return new GetDeliveryHieStatusResponse(ServiceStatus.Error, ex.Message);
            }
        }

        [HieGatewayRequestValidation]
        public CreateMessageContentForSubmissionSetResponse CreateAndPackageMessageContentForSubmissionSet(CreateMessageContentForSubmissionSetRequest request)
        {
            try
            {
                int userId;
                // As with the delivery status update, an unparsable UserId quietly becomes 0.
                Int32.TryParse(request.UserContext.UserId, out userId);

                // Most arguments come from the user context rather than the request body. The
                // returned Guid identifies the created package and is put on the Success response.
                Guid messagePackageId = bl.CreateAndPackageMessageContentForSubmissionSet(
                                                                                          request.MDNSequenceId,
                                                                                          request.SubmissionSetId,
                                                                                          request.TemplateReferralId,
                                                                                          userId,
                                                                                          request.UserContext.PersonId,
                                                                                          request.UserContext.PracticeId,
                                                                                          request.UserContext.EnterpriseId,
                                                                                          request.UserContext.CqmProviderId
                                                                                         );

                return new CreateMessageContentForSubmissionSetResponse(ServiceStatus.Success)
                {
                    MessagePackageId = messagePackageId
                };
            }
            catch (Exception ex)
            {
                // Logging matches the delivery status methods: the outer message, then the inner
                // message when present. The caller gets Error with the outer message only.
                RhioLogger.Error(ex.Message);

                if (ex.InnerException != null && !ex.InnerException.Message.IsNullOrEmpty())
                {
                    RhioLogger.Error(ex.InnerException.Message);
                }

                return new CreateMessageContentForSubmissionSetResponse(ServiceStatus.Error, ex.Message);
            }
        }
    }
}
