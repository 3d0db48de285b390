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

    /// <summary>A patient id within its assigning authority; formatted as HL7 CX "id^^^&amp;oid&amp;type".</summary>
    public class DomainPatientId
    {
        public AssigningAuthority AssigningAuthority { get; set; }
        public string Id { get; set; }

        /// <summary>The id as an EMPI text: "id^^^&amp;oid&amp;type" (the form DomainPatientIdBo writes).</summary>
        public string ToFormattedEmpi()
        {
            var assigningAuthority = AssigningAuthority ?? new AssigningAuthority();
            return string.Format("{0}^^^&{1}&{2}", Id, assigningAuthority.Id, assigningAuthority.IdType);
        }

        /// <summary>
        /// Reads "id^^^name&amp;oid&amp;type" (the name may be empty); null for an empty text or one
        /// without an id.
        /// </summary>
        public static DomainPatientId FromFormattedEmpi(string formattedEmpi)
        {
            if (string.IsNullOrEmpty(formattedEmpi)) return null;
            string[] components = formattedEmpi.Split('^');
            if (string.IsNullOrEmpty(components[0])) return null;

            var result = new DomainPatientId { Id = components[0], AssigningAuthority = new AssigningAuthority() };
            if (components.Length > 3)
            {
                string[] authority = components[3].Split('&');
                result.AssigningAuthority.Name = authority[0];
                if (authority.Length > 1) result.AssigningAuthority.Id = authority[1];
                if (authority.Length > 2) result.AssigningAuthority.IdType = authority[2];
            }
            return result;
        }

        public override string ToString()
        {
            return ToFormattedEmpi();
        }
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
        public bool HasPrevious { get; set; }
        public bool HasNext { get; set; }
        public bool HasLastPage { get; set; }
        public int TotalCount { get; set; }
        public List<T> Entities { get; set; }
        public int FirstPage { get; set; }
    }

}
