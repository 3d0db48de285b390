// Stand-in for the HIE gateway's patient service (IPatientService) and, as far as its callers ask it, the gateway's
// discovery service (part 251, not built). The gateway would pass each query on to the exchange's master patient index
// as an HL7 PDQ/PIX message; this one answers from the patient table it is given and keeps the patients it is sent.
using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.PatientServices.ServiceContracts;

namespace HieGatewayPatientService
{
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Single, IncludeExceptionDetailInFaults = true)]
    public class PatientServiceStandIn : IHieGatewayDiscoveryService, IPatientService
    {
        private readonly List<Patient> patients;

        public PatientServiceStandIn(IEnumerable<Patient> patients)
        {
            this.patients = patients.ToList();
        }

        /// <summary>Where the patient service listens (set when the host opens).</summary>
        public Uri PatientServiceUrl { get; set; }

        // Patient service.

        /// <summary>The patients of whom every field the filter gives is the same (case and outer spaces aside).</summary>
        public FindPatientResponse FindPatient(FindPatientRequest findPatientRequest)
        {
            PatientFilter filter = findPatientRequest.PatientFilter ?? new PatientFilter();
            Patient[] found = patients.Where(p => Fits(filter.ExternalPatientId, p.ExternalId) && Fits(filter.InternalPatientId, p.InternalId)
                                                  && Fits(filter.LastName, p.LastName) && Fits(filter.FirstName, p.FirstName)
                                                  && Fits(filter.Sex, p.Sex)).ToArray();
            return new FindPatientResponse(ServiceStatus.Success, found);
        }

        /// <summary>The patient of the filter's internal id; without one, a patient with no ids.</summary>
        public GetPatientResponse GetPatientIdentifier(FindPatientRequest findPatientRequest)
        {
            if (findPatientRequest.PatientFilter == null || string.IsNullOrEmpty(findPatientRequest.PatientFilter.InternalPatientId))
            {
                return new GetPatientResponse(ServiceStatus.Error, "The request names no internal patient id.");
            }
            string internalId = findPatientRequest.PatientFilter.InternalPatientId.Trim();
            return new GetPatientResponse(ServiceStatus.Success, patients.FirstOrDefault(p => Fits(internalId, p.InternalId)) ?? new Patient());
        }

        /// <summary>Keeps the patient under the next free external id.</summary>
        public GetPatientResponse CreateAndGetPatient(CreatePatientRequest createPatientRequest)
        {
            Patient patient = createPatientRequest.Patient;
            patient.ExternalId = "EMPI" + (patients.Count + 1).ToString("D6");
            patients.Add(patient);
            return new GetPatientResponse(ServiceStatus.Success, patient);
        }

        private static bool Fits(string wanted, string value)
        {
            return string.IsNullOrEmpty(wanted) || string.Equals(wanted.Trim(), (value ?? string.Empty).Trim(), StringComparison.OrdinalIgnoreCase);
        }

        // Discovery: the patient service is the gateway's EMPI service.

        public GetAllServiceInfosResponse GetAllServiceInfos(GetAllServiceInfosRequest request)
        {
            return new GetAllServiceInfosResponse(ServiceStatus.Success, new Dictionary<GalraNoServiceEnum, ServiceInfoDto>
            {
                { GalraNoServiceEnum.EMPI, new ServiceInfoDto { Name = GalraNoServiceEnum.EMPI, Url = PatientServiceUrl } }
            });
        }

        public GetServiceInfoResponse GetServiceInfo(GetServiceInfoRequest request)
        {
            return request.ServiceName == GalraNoServiceEnum.EMPI
                ? new GetServiceInfoResponse(ServiceStatus.Success, new ServiceInfoDto { Name = GalraNoServiceEnum.EMPI, Url = PatientServiceUrl })
                : new GetServiceInfoResponse(ServiceStatus.Error, "Only the patient service is served here.");
        }

        public GetRhiosInfoResponse GetRhiosInfo(GetRhiosInfoRequest request)
        {
            return new GetRhiosInfoResponse(ServiceStatus.Success, new List<RhioInfoDto>());
        }

        public string GetHieGatewayVersion()
        {
            return typeof(PatientServiceStandIn).Assembly.GetName().Version.ToString();
        }
    }
}
