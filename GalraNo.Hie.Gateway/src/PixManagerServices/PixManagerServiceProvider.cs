/*
 * Calls the backing patient search service and the ATNA audit client for the PDQ supplier flow.
 * FindPatients converts the business query and user context into a FindPatientsRequest. It sends
 * the request and returns the response message text, the raw iREM that the business logic parses,
 * and it throws when the service reports an error. AuditFindPatients runs after a search whether
 * it succeeded or failed. It sends the success flag and the serialized original query parameters,
 * and it logs errors from the audit call instead of throwing them. Both service clients are
 * created by the factory on first use and then reused.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using GalraNo.Core.Cryptography;
using GalraNo.Core.Logging;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.AuditService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.AuditService.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts;
using GalraNo.Hie.Model.PatientServices.Server;


namespace GalraNo.Hie.Gateway.PixManagerServices
{
    using GalraNo.Core.Extensions;

    /// <summary>
    /// Enumerates the dependencies on an Atna Services and other internal services.
    /// </summary>
    public class PixManagerServiceProvider
        : IPixManagerServiceProvider
    {
        /// <summary>
        /// These fields are set once in the constructor, and the constructor guarantees the config
        /// section and the logger are present.
        /// </summary>
        private readonly IServiceFactory serviceFactory;
        private readonly PdqSupplier pdqServiceConfig;
        private readonly ICoreLogger logger;

        /// <summary>
        /// These hold the service clients; each stays null until its property is first read.
        /// </summary>
        private IGalraNoService galraNoService;
        private IAtnaAuditClientService atnaService;
        
        private IGalraNoService GalraNoService
        {
            // On first access the ?? assignment creates the client and stores it, and every later
            // access returns that stored instance.
            get { return this.galraNoService ?? (this.galraNoService = this.serviceFactory.CreateGalraNoService()); }
        }

        private IAtnaAuditClientService AtnaService
        {
            get { return this.atnaService ?? (this.atnaService = this.serviceFactory.CreateAuditClient()); }
        }

        /// <summary>
        ///     Initializes a new instance of the HieGateway PixManagerServiceProvider class.
        /// </summary>
        /// <param name="serviceFactory"></param>
        /// <param name="loggers"></param>
        /// <param name="pdqServiceConfig"></param>
        public PixManagerServiceProvider(IServiceFactory serviceFactory, Dictionary<string, ICoreLogger> loggers, InboundService pdqServiceConfig)
        {
            this.serviceFactory = serviceFactory;
            // The constructor fails fast when the inbound configuration has no PdqSupplier
            // section, so UseAudit can later be read without a null check.
            if (pdqServiceConfig.PdqSupplier == null)
            {
                throw new Exception("Unable to get configuration for PDQ Supplier");
            }

            this.pdqServiceConfig = pdqServiceConfig.PdqSupplier;
            // TryGetValue writes straight into the readonly logger field, which is allowed inside
            // a constructor; a missing "HieGateway" key throws.
            if (!loggers.TryGetValue("HieGateway", out logger))
            {
                throw new Exception("Unable to get logger for PixManagerServiceProvider");
            }
        }

        /// <summary>
        ///     Find a patient based on set of Patient Demographic criteria
        /// </summary>
        /// <param name="request">PdqQueryRequestBo instance</param>
        /// <param name="userContextBo">User Context Bo</param>
        /// <returns>the raw iREM response message</returns>
        /// <exception cref="System.Exception">If the response status is an error.</exception>
        public string FindPatients(PdqQueryRequestBo request, UserContextBo userContextBo)
        {
            // The user context DTO is built first because the request embeds it, and each call
            // gets a newly generated AppIdentifier.
            var userContextDto = MapToUserContextDto(userContextBo);
            var requestDto = CreateFindPatientsRequest(request, userContextDto);
            var response = GalraNoService.FindPatients(requestDto);

            // An Error status is logged and turned into an exception carrying the response
            // Message. PixManagerBusinessLogic catches this exception and returns an error ack.
            // Any other status returns Message as the raw iREM.
            if (response.Status == ServiceStatus.Error)
            {
                var errorMessage = ("PixManagerService failed to find patients using ContentGenerationService. Response: {0}").FormatStr(response.Message);
                logger.Error(errorMessage);
                throw new Exception(errorMessage);
            }
            return response.Message;
        }

        /// <summary>
        ///  Audits the find patients for Demographics request
        /// </summary>
        /// <param name="success">Operationa success / failure</param>
        /// <param name="userContextBo">User Context Bo</param>
        /// <param name="request">PdqQueryRequestBo instance</param>
        public void AuditFindPatients(bool success, UserContextBo userContextBo, PdqQueryRequestBo request)
        {
            // When UseAudit is off, nothing is audited, and even the null context check below is
            // skipped.
            if (!pdqServiceConfig.UseAudit)
            {
                return;
            }
            try
            {
                // This exception is thrown inside the try, so a missing context is only logged and
                // never reaches the caller.
                if (userContextBo == null)
                {
                    throw new InvalidOperationException("The UserContextBo was not set.  One is required for performing audits.");
                }

                var userContextDto = MapToUserContextDto(userContextBo);
                var response = AtnaService.AuditPatientDemographicsQuerySupplier(CreateAuditFindPatientRequest(success, userContextDto, request));

                // An Error status from the audit service is logged, not thrown, so auditing never
                // changes the outcome of the search.
                if (response.Status == ServiceStatus.Error)
                {
                   logger.Error(("PixManagerService failed to audit using AtnaService. Response: {0}").FormatStr(response.Message));
                }
            }
            catch (Exception err)
            {
                logger.Error(("PixManagerService failed to audit using AtnaService. Response: {0} \n Stacktrace: {1}").FormatStr(err.Message, err.StackTrace));
            }
        }

        private static UserContextDto MapToUserContextDto(UserContextBo userContextBo)
        {
            // AutoMapper copies the matching fields from the business object into a new DTO.
            var userContextDto = AutoMapper.Mapper.Map<UserContextBo, UserContextDto>(userContextBo);
            // AppIdentifier is the current UTC time, written with invariant culture and encrypted
            // by NGRijndael with the pass phrase shown, so its value changes on every call.
            userContextDto.AppIdentifier = NGRijndael.Encrypt(DateTime.Now.ToUniversalTime().ToString(CultureInfo.InvariantCulture), "<pass-phrase>");

            return userContextDto;
        }

        private static FindPatientsRequest CreateFindPatientsRequest(PdqQueryRequestBo pdqQueryRequestBo, UserContextDto userContextDto)
        {
            var request = new FindPatientsRequest
            {
                UserContext = userContextDto
            };

            // Without a SearchPatient, only the user context and any requested domains are sent;
            // InitialQuantity is also copied only in this branch.
            if (pdqQueryRequestBo.SearchPatient != null)
            {
                request.InitialQuantity = pdqQueryRequestBo.InitialQuantity;

                if (pdqQueryRequestBo.SearchPatient.Gender != null)
                {
                    request.GenderCode = pdqQueryRequestBo.SearchPatient.Gender.CodeName.Code;
                }

                // DateTime.MinValue stands for "no birthday". Any other birthday is sent as eight
                // digits: year, then month, then day.
                if (pdqQueryRequestBo.SearchPatient.Birthday != DateTime.MinValue)
                {
                    request.DateOfBirth = pdqQueryRequestBo.SearchPatient.Birthday.ToString("yyyyMMdd");
                }

                // The SSN is copied even when it is null or empty.
                request.Ssn = pdqQueryRequestBo.SearchPatient.Ssn;

                MapPatientName(request, pdqQueryRequestBo);
                MapAddress(request, pdqQueryRequestBo);
                MapHomePhone(request, pdqQueryRequestBo);
            }

            // Each assigning authority becomes a domain DTO holding its name, OID and OID type; a
            // null or empty list leaves RequestedDomainIds unset.
            if (!pdqQueryRequestBo.AssigningAuthorities.IsNullOrEmpty())
            {
                request.RequestedDomainIds = pdqQueryRequestBo.AssigningAuthorities.Select(aa => 
                                new AssigningAuthorityDto {
                                    Name = aa.Name, Oid = aa.Oid, Type = aa.OidType}).ToList();
            }

            return request;
        }

        private static void MapPatientName(FindPatientsRequest request, PdqQueryRequestBo pdqQueryRequestBo)
        {
            // A null name leaves all three name fields of the request unset; prefix and suffix are
            // never sent.
            if(pdqQueryRequestBo.SearchPatient.Name == null)
            {
                return;
            }

            request.LastName = pdqQueryRequestBo.SearchPatient.Name.Last;
            request.FirstName = pdqQueryRequestBo.SearchPatient.Name.First;
            request.MiddleName = pdqQueryRequestBo.SearchPatient.Name.Middle;
        }

        private static void MapAddress(FindPatientsRequest request, PdqQueryRequestBo pdqQueryRequestBo)
        {
            if (pdqQueryRequestBo.SearchPatient.Addresses == null || !pdqQueryRequestBo.SearchPatient.Addresses.Any())
            {
                return;
            }

            // Only the first address is searched on, and any further addresses are ignored.
            var patientAddress = pdqQueryRequestBo.SearchPatient.Addresses.ElementAt(0);
            // An AddressDto is created only when the request does not already hold one.
            if (request.Address == null)
            {
                request.Address = new AddressDto();
            }

            request.Address.AddressLine1 = patientAddress.StreetAddress1;
            request.Address.AddressLine2 = patientAddress.StreetAddress2;
            request.Address.City = patientAddress.City;
            // The state code is sent only when StateOrProvince is set; country and county are not
            // sent at all.
            if (patientAddress.StateOrProvince != null)
            {
                request.Address.StateCode = patientAddress.StateOrProvince.CodeName.Code;
            }
            request.Address.PostalCode = patientAddress.PostalCode;
        }

        private static void MapHomePhone(FindPatientsRequest request, PdqQueryRequestBo pdqQueryRequestBo)
        {
            // A null or empty phone list leaves HomePhone unset.
            if (pdqQueryRequestBo.SearchPatient.Phones == null || !pdqQueryRequestBo.SearchPatient.Phones.Any())
            {
                return;
            }

            // find the home phone
            var phone = pdqQueryRequestBo.SearchPatient.Phones.FirstOrDefault(p => p.PhoneType.CodeName.Code == "HP");

            if (phone != null)
            {
                // Only the first phone whose type code is "HP" is used, and work phones never
                // reach the search request.
                request.HomePhone = phone.Number;
            }
        }

        private static AuditPatientDemographicsQueryRequest CreateAuditFindPatientRequest(bool success, UserContextDto userContextDto, PdqQueryRequestBo request)
        {
            var serializedString = string.Empty;
            // Query stays an empty string when the request or its original query parameters are
            // null; otherwise the parameters are serialized as PRPA_MT201306UV02QueryByParameter.
            if (request != null && request.OriginalSerializedQueryParameters != null)
            {
                serializedString = request.OriginalSerializedQueryParameters.Serialize<PRPA_MT201306UV02QueryByParameter>(false);
            }
            
            // ProcessName is a fixed label that identifies this gateway service in the audit
            // record.
            var auditPatientDemographicsQuery = new AuditPatientDemographicsQueryRequest
            {
                Success = success,
                UserContext = userContextDto,
                ProcessName = "Hie Gateway: PixManager Service",
                Query = serializedString
            };

            return auditPatientDemographicsQuery;
        }
    }
}
