/*
 * Bundles an account's current and new username and password with an IP address and a
 * DatabaseClient in a sealed WCF data contract. Each password appears both as text and as a
 * byte-array hash, and unknown elements are kept through IExtensibleDataObject.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.Data;

namespace GalraNo.PatientPortal.Contract.Account
{
    [DataContract(Namespace = "http://www.portal-vendor.example/PatientPortal")]
    public sealed class UserCredential : IExtensibleDataObject
    {
        ExtensionDataObject _extensionDataObject;

        public ExtensionDataObject ExtensionData
        {
            get { return _extensionDataObject; }
            set { _extensionDataObject = value; }
        }

        [DataMember]
        public Guid AccountId { get; set; }

        [DataMember]
        public string Username { get; set; }

        [DataMember]
        public string NewUsername { get; set; }

        [DataMember]
        public string Password { get; set; }

        /// <summary>
        /// DataContractSerializer sends byte arrays, such as this one and NewPasswordHash, on the
        /// wire as base64 text.
        /// </summary>
        [DataMember]
        public byte[] PasswordHash { get; set; }

        [DataMember]
        public string NewPassword { get; set; }

        [DataMember]
        public byte[] NewPasswordHash { get; set; }

        [DataMember]
        public string IpAddress { get; set; }

        [DataMember]
        public DatabaseClient Client { get; set; }
    }
}
