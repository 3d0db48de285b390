/*
 * Wraps an array of CommunicationUpdate items in one WCF data contract that keeps unrecognised
 * elements through ExtensionData.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Communication
{
    [DataContract(Namespace = "http://www.portal-vendor.example/PatientPortal")]
    public sealed class CommunicationPatientXRef : IExtensibleDataObject
    {
        #region service members

        ExtensionDataObject _extensionDataObject;

        public ExtensionDataObject ExtensionData
        {
            get { return _extensionDataObject; }
            set { _extensionDataObject = value; }
        }

        /// <summary>
        /// No Name is set, so the member is serialized under its lowercase property name,
        /// communicationUpdate.
        /// </summary>
        [DataMember]
        public CommunicationUpdate[] communicationUpdate { get; set; }

        #endregion
    }
}
