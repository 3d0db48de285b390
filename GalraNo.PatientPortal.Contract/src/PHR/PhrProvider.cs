using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PHR
{
    /// <summary>
    /// PHR Provider Details
    /// </summary>
    [DataContract(Namespace = NgPpConstants.CONTRACT_NAMESPACE)]
    public sealed class PhrProvider : IExtensibleDataObject
    {
        #region -- Public Properties --
        /// <summary>
        /// Extension Data
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Provider Id
        /// </summary>
        [DataMember]
        public Guid ProviderId { get; set; }

        /// <summary>
        /// Practice
        /// </summary>
        [DataMember]
        public string Practice { get; set; }

        /// <summary>
        /// First Name
        /// </summary>
        [DataMember]
        public string FirstName { get; set; }

        /// <summary>
        /// Last Name
        /// </summary>
        [DataMember]
        public string LastName { get; set; }

        /// <summary>
        /// Address1
        /// </summary>
        [DataMember]
        public string Address1 { get; set; }

        /// <summary>
        /// Address2
        /// </summary>
        [DataMember]
        public string Address2 { get; set; }

        /// <summary>
        /// City
        /// </summary>
        [DataMember]
        public string City { get; set; }

        /// <summary>
        /// State
        /// </summary>
        [DataMember]
        public string State { get; set; }

        /// <summary>
        /// Zip
        /// </summary>
        [DataMember]
        public string Zip { get; set; }

        /// <summary>
        /// Email
        /// </summary>
        [DataMember]
        public string Email { get; set; }

        /// <summary>
        /// Phone number
        /// </summary>
        [DataMember]
        public string PrimaryPhone { get; set; }

        /// <summary>
        /// Direct Address
        /// </summary>
        [DataMember]
        public string DirectAddress { get; set; }

        /// <summary>
        /// ClinicName
        /// </summary>
        [DataMember]
        public string ClinicName { get; set; }

        #endregion
    }
}
