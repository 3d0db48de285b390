/*
 * Defines string constants, each GUID text naming one kind of audit event, such as PHR actions,
 * login, sends and message reads. Because they are const, their values are copied into calling
 * assemblies at compile time, so changing one needs those callers rebuilt.
 */
namespace GalraNo.PatientPortal.Contract.Audit
{
    public class AuditMessageTypes
    {
        /// <summary>
        /// Values are upper-case GUID text; an ordinal string comparison against lower-case GUID
        /// text would fail, so compare parsed Guid values where case may differ.
        /// </summary>
        public const string PHRRequest = "E7DD28DC-77ED-4D85-9EEF-45D79D6C6169";
        public const string PHRGenerated = "500BC9C3-AF27-412F-BFA5-8DEA4DA348FB";
        public const string PHRFailed = "EE274EBD-17A0-4FF3-8761-992DABBFE0EA";
        public const string PHRView = "6CE6D501-7309-4C0A-9960-D750D66C2C0A";
        public const string PHRDownload = "3D256B18-D567-46AF-BABA-09FDA3C71E29";
        public const string PHRTransfer = "9FDF78F5-4A34-445B-85C6-ECF59D084E54";
        //M! Login - Message ID:3F7F9863-777A-4723-BBB6-5E428B5260DB,
        public const string PatientLogin = "3F7F9863-777A-4723-BBB6-5E428B5260DB";
        //Message ID:A5EA0CAB-89FD-442C-A89A-D3DF2CB43BA5
        public const string CancelSend = "A5EA0CAB-89FD-442C-A89A-D3DF2CB43BA5";
        //M! CCD request - Message ID:78236A4B-63AA-4369-B756-B0B861717E6B
        public const string CCDSend = "78236A4B-63AA-4369-B756-B0B861717E6B";
        //! Message read - Message ID:33122068-BDB0-4366-A16C-FDE47D61684B
        public const string MessageRead = "33122068-BDB0-4366-A16C-FDE47D61684B";
        //! Message sent - Message ID:A9114201-7603-49D5-8EF8-D6AB8714185A
        public const string MessageSent = "A9114201-7603-49D5-8EF8-D6AB8714185A";
        
    }
}
