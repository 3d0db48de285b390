/*
 * Carries one pharmacy's name, address, phone and fax as plain strings in a sealed WCF data
 * contract, with ExtensionData keeping any elements the receiver does not know.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Export
{
    [DataContract(Namespace = "http://www.portal-vendor.example/PatientPortal")]
    public sealed class PharmacyExport : IExtensibleDataObject
    {
        #region service members

        ExtensionDataObject _extensionDataObject;

        public ExtensionDataObject ExtensionData
        {
            get { return _extensionDataObject; }
            set { _extensionDataObject = value; }
        }

        /// <summary>
        /// No Order is set, so DataContractSerializer writes these members alphabetically (Address,
        /// City, Fax, and so on) rather than in declaration order.
        /// </summary>
        [DataMember]
        public string PharmacyName { get; set; }

        [DataMember]
        public string Address { get; set; }

        [DataMember]
        public string City { get; set; }

        [DataMember]
        public string State { get; set; }

        [DataMember]
        public string Zip { get; set; }

        [DataMember]
        public string Phone { get; set; }

        [DataMember]
        public string Fax { get; set; }
        #endregion
    }
}
