/*
 * Pharmacy record used both as a serializable contract and as a database entity. Each DataMember
 * goes on the wire, and the iFX Column attribute names the column a property maps to. PracticeId,
 * EnterpriseId and PersonId have no Column attribute, so here they travel only in the contract and
 * are bound to no named column.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.MasterData
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class Pharmacy
    {
        ExtensionDataObject extensionDataValue;
        public ExtensionDataObject ExtensionData
        {
            get
            {
                return extensionDataValue;
            }
            set
            {
                extensionDataValue = value;
            }
        }

        /// <summary>
        /// The column name differs from the property name, so the attribute string alone links this
        /// key to its column.
        /// </summary>
        [DataMember]
        [iFX.Data.Entity.Column("pharmacy_key")]
        public Guid PharmacyId { get; set; }

        [DataMember]
        [iFX.Data.Entity.Column("pharmacy_name")]
        public string PharmacyName { get; set; }

        [DataMember]
        [iFX.Data.Entity.Column("address_line_1")]
        public string AddressLine1 { get; set; }
        
        [DataMember]
        [iFX.Data.Entity.Column("address_line_2")]
        public string AddressLine2 { get; set; }
        
        [DataMember]
        [iFX.Data.Entity.Column("city")]
        public string City { get; set; }
        
        [DataMember]
        [iFX.Data.Entity.Column("state")]
        public string State { get; set; }
        
        [DataMember]
        [iFX.Data.Entity.Column("zip")]
        public string Zip { get; set; }
        
        [DataMember]
        [iFX.Data.Entity.Column("phone")]
        public string Phone { get; set; }

        [DataMember]
        [iFX.Data.Entity.Column("alternate_phone")]
        public string AlternatePhone { get; set; }

        [DataMember]
        [iFX.Data.Entity.Column("fax")]
        public string Fax { get; set; }

        /// <summary>
        /// Kept as a string rather than a bool, and its values are not read or checked here.
        /// </summary>
        [DataMember]
        [iFX.Data.Entity.Column("isuserdefined")]
        public string IsUserDefined { get; set; }

        /// <summary>
        /// Contract member names follow the property names, so renaming any property here changes
        /// both the wire format and, where there is no Column attribute, nothing else.
        /// </summary>
        [DataMember]
        public Guid PracticeId { get; set; }
        [DataMember]
        public Guid EnterpriseId { get; set; }
        [DataMember]
        public Guid PersonId { get; set; }
    }
}
