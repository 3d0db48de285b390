/*
 * Carries a token's user name, expiry date, account id and reset-token status as a WCF data
 * contract. Because it implements IExtensibleDataObject, the DataContractSerializer keeps elements
 * it does not recognise and writes them back out when the object is serialized again.
 */
#region Namespace

using System;
using System.Runtime.Serialization;

#endregion

namespace GalraNo.PatientPortal.Contract.Account
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class TokenInfo : IExtensibleDataObject
    {
        #region Implementation of IExtensibleDataObject

        /// <summary>
        /// Holds the unknown elements captured during deserialization; nothing in this class reads
        /// or changes them.
        /// </summary>
        private ExtensionDataObject extensionDataObject;

        public ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataObject;
            }

            set
            {
                this.extensionDataObject = value;
            }
        }
        #endregion

        #region Properties

        [DataMember]
        public string UserName { get; set; }

        [DataMember]
        public DateTime ExpiryDate { get; set; }

        [DataMember]
        public Guid AccountId { get; set; }

        [DataMember]
        public TokenStatus ResetTokenStatus { get; set; }

        #endregion
    }
}
