using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.AuditService.DataContracts
{
    public class AtnaMessageResponse : MessageResponse<ServiceStatus>
    {
        public AtnaMessageResponse()
        {
        }
        public AtnaMessageResponse(ServiceStatus status)
            : base(status)
        {
        }
        public AtnaMessageResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }

    public class AuditApplicationRequest : IUserContextEnforceable
    {
        public string ProcessName { get; set; }
        public bool Success { get; set; }
        public UserContextDto UserContext { get; set; }
    }

    public class AuditCreatePatientRequest : IUserContextEnforceable
    {
        public string ReceivingApplication { get; set; }
        public string ReceivingFacility { get; set; }
        public string SendingApplication { get; set; }
        public string SendingFacility { get; set; }
        public UserContextDto UserContext { get; set; }
        public Hl7Version Version { get; set; }
        public string MessageId { get; set; }
        public bool PatientUpdated { get; set; }
        public string ProcessName { get; set; }
        public bool Success { get; set; }
        public string PatientId { get; set; }
    }

    public class AuditMediaCreatorRequest : IUserContextEnforceable
    {
        public string SubmissionSetOid { get; set; }
        public UserContextDto UserContext { get; set; }
        public string ProcessName { get; set; }
        public DomainPatientId DomainPatientId { get; set; }
        public bool Success { get; set; }
        public string DestinationUrl { get; set; }
    }

    public class AuditMediaImporterRequest : IUserContextEnforceable
    {
        public DomainPatientId DomainPatientId { get; set; }
        public string DestinationUrl { get; set; }
        public UserContextDto UserContext { get; set; }
        public string SubmissionSetOid { get; set; }
        public string ProcessName { get; set; }
        public bool Success { get; set; }
    }

    public class AuditPatientDemographicsQueryRequest : IUserContextEnforceable
    {
        public List<string> PatientIdList { get; set; }
        public string ReceivingApplication { get; set; }
        public string ReceivingFacility { get; set; }
        public string SendingApplication { get; set; }
        public string SendingFacility { get; set; }
        public Hl7Version Version { get; set; }
        public string ProcessName { get; set; }
        public bool Success { get; set; }
        public string Query { get; set; }
        public UserContextDto UserContext { get; set; }
    }

    public class AuditPixQueryRequest : IUserContextEnforceable
    {
        public string ReceivingApplication { get; set; }
        public string ReceivingFacility { get; set; }
        public string SendingApplication { get; set; }
        public string SendingFacility { get; set; }
        public string PatientId { get; set; }
        public UserContextDto UserContext { get; set; }
        public Hl7Version Version { get; set; }
        public string Query { get; set; }
        public string ProcessName { get; set; }
        public bool Success { get; set; }
    }

    public class AuditPublishDocumentRequest : IUserContextEnforceable
    {
        public string SubmissionSetOid { get; set; }
        public DomainPatientId DomainPatientId { get; set; }
        public string DestinationUrl { get; set; }
        public string ProcessName { get; set; }
        public UserContextDto UserContext { get; set; }
        public IEnumerable<string> DocumentIdList { get; set; }
        public bool Success { get; set; }
        public bool Direct { get; set; }
    }

    public class AuditQueryForDocumentsRequest : IUserContextEnforceable
    {
        public string AdhocQueryRequest { get; set; }
        public DomainPatientId DomainPatientId { get; set; }
        public UserContextDto UserContext { get; set; }
        public string StoredQueryId { get; set; }
        public string DestinationUrl { get; set; }
        public string ProcessName { get; set; }
        public string[] DocumentIdList { get; set; }
        public bool Success { get; set; }
    }

    public class AuditRegisterOnDemandDocumentRequest : IUserContextEnforceable
    {
        public string SubmissionSetOid { get; set; }
        public DomainPatientId DomainPatientId { get; set; }
        public string DestinationUrl { get; set; }
        public string ProcessName { get; set; }
        public bool Success { get; set; }
        public UserContextDto UserContext { get; set; }
    }

    public class AuditRepositoryPublishDocumentRequest : IUserContextEnforceable
    {
        public DomainPatientId DomainPatientId { get; set; }
        public AuditParticipant Destination { get; set; }
        public AuditParticipant Source { get; set; }
        public UserContextDto UserContext { get; set; }
        public IEnumerable<string> DocumentIdList { get; set; }
        public string SubmissionSetOid { get; set; }
        public string ProcessName { get; set; }
        public bool Success { get; set; }
    }

    public class AuditRetrieveDocumentSetRequest : IUserContextEnforceable
    {
        public string RepositoryUniqueId { get; set; }
        public string HomeCommunityId { get; set; }
        public DomainPatientId DomainPatientId { get; set; }
        public UserContextDto UserContext { get; set; }
        public IEnumerable<string> DocumentIdList { get; set; }
        public string DestinationUrl { get; set; }
        public string ProcessName { get; set; }
        public bool Success { get; set; }
    }

    public class AuditUpdateDocumentSetRequest : IUserContextEnforceable
    {
        public string SubmissionSetOid { get; set; }
        public DomainPatientId DomainPatientId { get; set; }
        public string DestinationUrl { get; set; }
        public string ProcessName { get; set; }
        public bool Success { get; set; }
        public UserContextDto UserContext { get; set; }
    }

    public class AuditUpdatePatientRequest : IUserContextEnforceable
    {
        public string ReceivingApplication { get; set; }
        public string ReceivingFacility { get; set; }
        public string SendingApplication { get; set; }
        public string SendingFacility { get; set; }
        public UserContextDto UserContext { get; set; }
        public Hl7Version Version { get; set; }
        public string MessageId { get; set; }
        public bool PatientUpdated { get; set; }
        public string ProcessName { get; set; }
        public string PatientId { get; set; }
        public bool Success { get; set; }
    }

    /// <summary>One end of an audited transfer: the user (or address) and the IP it came from or went to.</summary>
    public class AuditParticipant
    {
        public string UserId { get; set; }
        public string Ip { get; set; }
    }
}
