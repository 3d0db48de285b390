using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Interfaces.Common
{
    public class CodingSystemCode
    {
        public string DisplayName { get; set; }
        public string Code { get; set; }
        public CodingSystem CodingSystem { get; set; }
    }

    public class OnDemandRegistration
    {
        public Guid ClinicalId { get; set; }
        public Guid PersonId { get; set; }
        public string Title { get; set; }
        public string PracticeId { get; set; }
        public Guid ConfidentialityCode { get; set; }
        public Guid ClassCode { get; set; }
        public Guid PracticeSettingCode { get; set; }
        public int ExternalSystemId { get; set; }
        public string DocumentUuid { get; set; }
        public string DocumentUniqueId { get; set; }
        public string SubmissionSetUniqueId { get; set; }
        public string SubmissionSetUuid { get; set; }
        public string SourceOid { get; set; }
        public string EnterpriseId { get; set; }
        public string ExternalPatientId { get; set; }
        public string AssigningAuthority { get; set; }
    }

}
