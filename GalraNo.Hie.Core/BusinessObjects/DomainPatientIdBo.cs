namespace GalraNo.Hie.Core.BusinessObjects
{
    /// <summary>
    /// A patient id within its assigning authority; as HL7 text "id^^^&amp;oid&amp;type".
    /// </summary>
    public class DomainPatientIdBo
    {
        public DomainPatientIdBo()
        {
        }

        public DomainPatientIdBo(string patientId, AssigningAuthorityBo assigningAuthority)
        {
            PatientId = patientId;
            AssigningAuthority = assigningAuthority;
        }

        public string PatientId { get; set; }

        public AssigningAuthorityBo AssigningAuthority { get; set; }

        /// <summary>No patient id.</summary>
        public bool IsEmpty
        {
            get { return string.IsNullOrEmpty(PatientId); }
        }

        /// <summary>The id's assigning authority can be used (it has an OID).</summary>
        public bool IsValid
        {
            get { return AssigningAuthority != null && AssigningAuthority.IsValid; }
        }

        /// <summary>The CX form "id^^^&amp;oid&amp;type".</summary>
        public string ToHl7String()
        {
            var aa = AssigningAuthority ?? new AssigningAuthorityBo();
            return string.Format("{0}^^^&{1}&{2}", PatientId, aa.Oid, aa.OidType);
        }

        public override string ToString()
        {
            return ToHl7String();
        }
    }
}
