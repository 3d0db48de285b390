/*
 * Describes a message recipient for the communication contract: identifiers, a display name and a
 * numeric type, all serialized but with no column mapping.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Communication
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class Recipient : IExtensibleDataObject
    {
        #region IExtensibleDataObject

        public ExtensionDataObject ExtensionData { get; set; }

        #endregion

        [DataMember]
        public string RecipientId { get; set; }
        [DataMember]
        public string MpiId { get; set; }
        [DataMember]
        public string RecipientName { get; set; }

        /// <summary>
        /// Sent as a bare integer; no enum in this contract limits its values.
        /// </summary>
        [DataMember]
        public int RecipientType { get; set; }
    }
}
