/*
 * Carries one person's grant on a practice as a WCF data contract. DataContractSerializer reads
 * and writes each [DataMember] property, and IExtensibleDataObject keeps elements it does not
 * recognise so they survive a read-modify-write round trip.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Account
{
    [DataContract(Namespace = "http://www.portal-vendor.example/PatientPortal")]
    public class PersonGrant : IExtensibleDataObject
    {
        /// <summary>
        /// Backing store for ExtensionData; the serializer fills it with unknown elements on read
        /// and writes them back out.
        /// </summary>
        ExtensionDataObject _extensionDataObject;

        public ExtensionDataObject ExtensionData
        {
            get { return _extensionDataObject; }
            set { _extensionDataObject = value; }
        }

        /// <summary>
        /// Only the properties tagged Column carry a column name; EntityId, GrantId, FullAccess,
        /// ExpiryDate, Grants and Action have none.
        /// </summary>
        [DataMember]
        [Column("person_id")]
        public Guid PersonId { get; set; }

        [DataMember]
        public Guid EntityId { get; set; }

        [DataMember]
        [Column("nx_practice_id")]
        public Guid PracticeId { get; set; }

        [DataMember]
        public Guid GrantId { get; set; }

        [DataMember]
        [Column("person_name")]
        public string PersonName { get; set; }

        [DataMember]
        [Column("practice_name")]
        public string PracticeName { get; set; }

        [DataMember]
        [Column("imanage")]
        public bool IManage { get; set; }

        [DataMember]
        public bool FullAccess { get; set; }

        [DataMember]
        public DateTime? ExpiryDate { get; set; }

        [DataMember]
        public Grant[] Grants { get; set; }

        [DataMember]
        public GrantActionEnum Action { get; set; }
    }
}
