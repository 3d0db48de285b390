namespace GalraNo.Hie.Core.BusinessObjects
{
    /// <summary>
    /// A patient-id issuing domain: its name, its OID and the OID's type (usually "ISO").
    /// </summary>
    public class AssigningAuthorityBo
    {
        public AssigningAuthorityBo()
        {
        }

        public AssigningAuthorityBo(string oid)
            : this(null, oid, null)
        {
        }

        public AssigningAuthorityBo(string name, string oid, string oidType)
        {
            Name = name;
            Oid = oid;
            OidType = oidType;
        }

        public string Name { get; set; }

        public string Oid { get; set; }

        public string OidType { get; set; }

        /// <summary>No name and no OID.</summary>
        public bool IsEmpty
        {
            get { return string.IsNullOrEmpty(Name) && string.IsNullOrEmpty(Oid); }
        }

        /// <summary>An authority can be used once it has an OID.</summary>
        public bool IsValid
        {
            get { return !string.IsNullOrEmpty(Oid); }
        }
    }
}
