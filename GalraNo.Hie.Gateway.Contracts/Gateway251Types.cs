using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts
{
    public class AssigningAuthority
    {
        public string Id { get; set; }
        public string Name { get; set; }
        public string IdType { get; set; }
    }

    public class DomainPatientId
    {
        public AssigningAuthority AssigningAuthority { get; set; }
        public string Id { get; set; }
    }

    public class OnDemandRegistrationDto
    {
        public Guid ClinicalId { get; set; }
        public Guid ConfidentialityCode { get; set; }
        public int ExternalSystemId { get; set; }
        public string DocumentUuid { get; set; }
        public string DocumentUniqueId { get; set; }
        public string SubmissionSetUniqueId { get; set; }
        public string SubmissionSetUuid { get; set; }
        public DomainPatientId MasterPatientId { get; set; }
        public string SourceOid { get; set; }
        public Guid PracticeSettingCode { get; set; }
        public Guid ClassCode { get; set; }
        public string PracticeId { get; set; }
        public string Title { get; set; }
        public Guid PersonId { get; set; }
        public string EnterpriseId { get; set; }
    }

    public class PagedList<T>
    {
        public int FirstPage { get; set; }
    }

}
