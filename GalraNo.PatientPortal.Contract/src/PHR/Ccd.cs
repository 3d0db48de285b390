using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.PHR
{
    /// <summary>
    /// Payload for exchanging a patient's health record with a provider; no column mappings, so it
    /// is filled in code rather than loaded from a table.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public sealed class ProviderHealthRecord : IExtensibleDataObject
    {
        /// <summary>
        /// Preserves unknown members from newer peers across a round trip.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember]
        public Guid ProviderId { get; set; }

        [DataMember]
        public Guid PersonId { get; set; }

        [DataMember]
        public Guid ProxyId { get; set; }

        [DataMember]
        public Guid NxPracticeId { get; set; }

        [DataMember]
        public string EmailId { get; set; }

        /// <summary>
        /// Document content as raw bytes; the type places no limit on size or format.
        /// </summary>
        [DataMember]
        public byte[] CcdBytes { get; set; }

        [DataMember]
        public Guid PhrDocId { get; set; }

        [DataMember]
        public string ProviderEmail { get; set; }

        [DataMember]
        public Guid PhrRequestId { get; set; }

        [DataMember]
        public string UserName { get; set; }

        [DataMember]
        public string PatientName { get; set; }

        [DataMember]
        public string DirectAddress { get; set; }
    }

    /// <summary>
    /// Result record for a health record exchange, carrying status and any error text back to the
    /// caller.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class CcdResponse: IExtensibleDataObject
    {
        /// <summary>
        /// Preserves unknown members from newer peers across a round trip.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember]
        public Guid Id { get; set; }

        /// <summary>
        /// Gets or sets PersonId.
        /// </summary>
        [DataMember]
        public Guid PersonId { get; set; }

        /// <summary>
        /// Gets or sets PracticeId.
        /// </summary>
        [DataMember]
        public Guid PracticeId { get; set; }

        /// <summary>
        /// Gets or sets NXPracticeId.
        /// </summary>
        [DataMember]
        public Guid NxPracticeId { get; set; }

        /// <summary>
        /// Gets or sets Ccd.
        /// </summary>
        [DataMember]
        public byte[] Ccd { get; set; }

        /// <summary>
        /// Guid members default to Guid.Empty when not supplied by the sender.
        /// </summary>
        [DataMember]
        public Guid ProviderId { get; set; }

        [DataMember]
        public Guid ProxyId { get; set; }

        /// <summary>
        /// Gets or sets Status.
        /// </summary>
        [DataMember]
        public string Status { get; set; }

        /// <summary>
        /// Gets or sets ErrorMessage.
        /// </summary>
        [DataMember]
        public string ErrorMessage { get; set; }

        /// <summary>
        /// Gets or sets ModifiedBy.
        /// </summary>
        [DataMember]
        public string ModifiedBy { get; set; }

        /// <summary>
        /// Gets or sets CreatedBy.
        /// </summary>
        [DataMember]
        public string CreatedBy { get; set; }

        /// <summary>
        /// Gets or sets CreateTimeStamp.
        /// </summary>
        [DataMember]
        public DateTime CreateTimeStamp { get; set; }

        /// <summary>
        /// Gets or sets ModifyTimeStamp.
        /// </summary>
        [DataMember]
        public DateTime ModifyTimeStamp { get; set; }

        /// <summary>
        /// Not a DataMember, so it is never serialized; a receiver always sees null here whatever
        /// the sender set.
        /// </summary>
        public string SourceType { get; set; }
    }
}
