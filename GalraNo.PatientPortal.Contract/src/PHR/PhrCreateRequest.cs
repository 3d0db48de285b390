/*
 * Describes one PHR creation request as a serialized contract. It holds Guid keys for the request,
 * person, practice, provider and proxy, plus status and error text and two names. Elements it does
 * not define are kept in ExtensionData and written back when the object is serialized again.
 */
using GalraNo.PatientPortal.Contract.Account;
using GalraNo.PatientPortal.Contract.MasterData;
using System;
using System.ComponentModel;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PHR
{
    [DataContract(Namespace = "http://www.healthportal.example/PatientPortal")]
    public sealed class PhrCreateRequest : IExtensibleDataObject
    {
        #region IExtensibleDataObject Implementation

        public ExtensionDataObject ExtensionData { get; set; }

        #endregion

        [DataMember]
        public Guid RequestId { get; set; }

        [DataMember]
        public Guid PersonId { get; set; }

        [DataMember]
        public Guid PracticeId { get; set; }

        [DataMember]
        public Guid NxPracticeId { get; set; }

        [DataMember]
        public Guid ProviderId { get; set; }

        [DataMember]
        public Guid ProxyId { get; set; }

        [DataMember]
        public string Status { get; set; }

        /// <summary>
        /// DefaultValue only records "" as metadata and does not assign it, so a newly built
        /// request still has a null ErrorMessage.
        /// </summary>
        [DataMember]
        [DefaultValue("")]
        public string ErrorMessage { get; set; }

        [DataMember]
        public string UserName { get; set; }

        [DataMember]
        public string PatientName { get; set; }
    }
}
