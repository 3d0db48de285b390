namespace GalraNo.PatientPortal.Contract.Medication
{
    using System;
    using System.Runtime.Serialization;

    /// <summary>
    /// Source for Medication Renewal Items
    /// </summary>
    [DataContract(Namespace = Contracts.NameSpace)]
    public class MedicationRenewalItems
    {
        /// <summary>
        /// gets and sets the ExtensionDataObject
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// The medication renew ids.
        /// </summary>
        [DataMember]
        public string[] MedicationRenewId { get; set; }

        /// <summary>
        /// The practice id.
        /// </summary>
        [DataMember]
        public Guid PracticeId { get; set; }

        /// <summary>
        /// The pharmacy id.
        /// </summary>
        [DataMember]
        public Guid PharmacyId { get; set; }

        /// <summary>
        /// The person id.
        /// </summary>
        [DataMember]
        public Guid PersonId { get; set; }

        /// <summary>
        /// The proxy id.
        /// </summary>
        [DataMember]
        public Guid ProxyId { get; set; }

        /// <summary>
        /// The message sub category id.
        /// </summary>
        [DataMember]
        public Guid MessageSubCategoryId { get; set; }

        /// <summary>
        /// The request reason.
        /// </summary>
        [DataMember]
        public string RequestReason { get; set; }

        /// <summary>
        /// The response reason.
        /// </summary>
        [DataMember]
        public string ResponseReason { get; set; }

        /// <summary>
        /// The request date.
        /// </summary>
        [DataMember]
        public string RequestDate { get; set; }

        /// <summary>
        /// The medication id.
        /// </summary>
        [DataMember]
        public string MedicationId { get; set; }

        /// <summary>
        /// The alternate pharmacy id.
        /// </summary>
        [DataMember]
        public Guid AlternatePharmacyId { get; set; }

        /// <summary>
        /// The message recepient id.
        /// </summary>
        [DataMember]
        public Guid MessageRecepientId { get; set; }

        /// <summary>
        /// The preferred pharmacy id
        /// </summary>
        [DataMember]
        public Guid PreferredPharmacyId { get; set; }

        /// <summary>
        /// The client SA account id
        /// </summary>
        [DataMember]
        public Guid AccountId { get; set; }
    }
}
