/*
 * Holds audit message identifiers as GUID strings, plus a separate enum of audit kinds; nothing
 * here maps enum values to strings.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    public class AuditMessageTypes
    {
        /// <summary>
        /// These are const fields, so their values are copied into calling assemblies at compile
        /// time and callers must be rebuilt if a value changes.
        /// </summary>
        public const string PHRRequest = "E7DD28DC-77ED-4D85-9EEF-45D79D6C6169", PHRGenerated = "500BC9C3-AF27-412F-BFA5-8DEA4DA348FB",
            PHRFailed = "EE274EBD-17A0-4FF3-8761-992DABBFE0EA", PHRView = "6CE6D501-7309-4C0A-9960-D750D66C2C0A", 
            PHRDownload = "3D256B18-D567-46AF-BABA-09FDA3C71E29", PHRTransfer = "9FDF78F5-4A34-445B-85C6-ECF59D084E54",
            PatientLogin = "3F7F9863-777A-4723-BBB6-5E428B5260DB", 
            CancelSend = "A5EA0CAB-89FD-442C-A89A-D3DF2CB43BA5", CCDSend = "78236A4B-63AA-4369-B756-B0B861717E6B", MessageRead = "33122068-BDB0-4366-A16C-FDE47D61684B", 
			MessageSent = "A9114201-7603-49D5-8EF8-D6AB8714185A";

        /// <summary>
        /// Values are implicit, numbered 0 through 4 in declaration order.
        /// </summary>
        public enum AuditMessageType
        {
            PHRRequest,
            PHRRead,
            PHRExport,
            PatientLoggedIn,
            PHRDownload
        }

        #region IExtensibleDataObject Members
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData { get; set; }
        #endregion

    }
}
