using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Communication
{
    /// <summary>
    /// Represents a patient communication
    /// </summary>
    [DataContract(Namespace="http://www.galrano.com/PatientPortal")]
    public sealed class CommunicationUpdate : IExtensibleDataObject
    {
        #region Properties

        #region IExtensibleDataObject Members

        /// <summary>
        /// Gets or sets data object 
        /// </summary>
        public ExtensionDataObject ExtensionData{ get; set; }

        #endregion IExtensibleDataObject Members

        /// <summary>
        /// Value
        /// </summary>
        [Column("item_type")]
        [DataMember]
        public Guid CommunicationId { get; set; }

        /// <summary>
        /// Value
        /// </summary>
        [DataMember]
        [Column("account_id")]
        public Guid AccountId { get; set; }

        /// <summary>
        /// Value
        /// </summary>
        [Column("item_type")]
        [DataMember]
        public CommunicationType CommType { get; set; }

        /// <summary>
        /// Value
        /// </summary>
        [Column("read_when")]
        [DataMember]
        public DateTime? ReadWhen { get; set; }

        /// <summary>
        /// Value
        /// </summary>
        [DataMember]
        [Column("sent_when")]
        public DateTime SentWhen { get; set; }

        /// <summary>
        /// Value
        /// </summary>
        [DataMember]
        [Column("delete_ind")]
        public bool IsDeleted { get; set; }

        #endregion Properties
    }
}
