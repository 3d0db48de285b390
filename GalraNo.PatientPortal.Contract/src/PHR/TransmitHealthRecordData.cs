/*
 * Holds the contact and clinic details tied to a PHR request id as a sealed WCF data contract,
 * along with a set of audit message identifiers. TransmitHealthRecord serializes each [DataMember]
 * and keeps unknown elements through ExtensionData. AuditMessageTypes is a plain class with no
 * DataContract attribute. Its string constants and its nested enum are separate sets of values,
 * and no code here links them.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace GalraNo.PatientPortal.Contract.PHR
{
    [DataContract(Namespace = "http://www.portal-vendor.example/PatientPortal")]
    public sealed class TransmitHealthRecord : IExtensibleDataObject
    {
        #region service members

        ExtensionDataObject _extensionDataObject;

        public ExtensionDataObject ExtensionData
        {
            get { return _extensionDataObject; }
            set { _extensionDataObject = value; }
        }

        [DataMember]
        public bool HaveEmail { get; set; }

        [DataMember]
        public string EmailId { get; set; }

        [DataMember]
        public string FirstName { get; set; }

        [DataMember]
        public string LastName { get; set; }

        [DataMember]
        public string ClinicName { get; set; }

        [DataMember]
        public string Address1 { get; set; }

        [DataMember]
        public string Address2 { get; set; }

        [DataMember]
        public string City { get; set; }

        [DataMember]
        public string State { get; set; }

        [DataMember]
        public string Zip { get; set; }

        [DataMember]
        public string Phone { get; set; }

        [DataMember]
        public Guid PhrRequestId { get; set; }

        #endregion
    }


    public class AuditMessageTypes
    {
        ExtensionDataObject _extensionDataObject;

        public ExtensionDataObject ExtensionData
        {
            get { return _extensionDataObject; }
            set { _extensionDataObject = value; }
        }

        /// <summary>
        /// Each constant is a GUID-formatted uppercase string. Guid.ToString() yields lowercase, so
        /// a comparison with a Guid value must parse the constant or ignore case.
        /// </summary>
        public const string PHRRequest = "E7DD28DC-77ED-4D85-9EEF-45D79D6C6169";
        public const string PHRGenerated = "500BC9C3-AF27-412F-BFA5-8DEA4DA348FB";
        public const string PHRFailed = "EE274EBD-17A0-4FF3-8761-992DABBFE0EA";
        public const string PHRView = "6CE6D501-7309-4C0A-9960-D750D66C2C0A";
        public const string PHRDownload = "3D256B18-D567-46AF-BABA-09FDA3C71E29";
        public const string PHRTransfer = "9FDF78F5-4A34-445B-85C6-ECF59D084E54";
        public const string PatientLogin = "3F7F9863-777A-4723-BBB6-5E428B5260DB";
        public const string CancelSend = "A5EA0CAB-89FD-442C-A89A-D3DF2CB43BA5";
        public const string CCDSend = "78236A4B-63AA-4369-B756-B0B861717E6B";
        public const string MessageRead = "33122068-BDB0-4366-A16C-FDE47D61684B";
        public const string MessageSent = "A9114201-7603-49D5-8EF8-D6AB8714185A";

        /// <summary>
        /// The members take the implicit values 0 to 5 in declaration order, from PHRRequest as 0
        /// to PHRCreate as 5. Some of them share names with the constants above, but they are not
        /// bound to them.
        /// </summary>
        public enum AuditMessageType
        {
            PHRRequest,
            PHRRead,
            PHRExport,
            PatientLoggedIn,
            PHRDownload,
            PHRCreate
        }
    }
}
