/*
 * Request service object, built on Hl7RequestSoWithId, that carries an HL7 update message and a
 * separate audit message as two plain settable strings.
 */
using System.Diagnostics.CodeAnalysis;

namespace GalraNo.Hie.Gateway.PatientServices.ServiceObjects
{
    [SuppressMessage("Microsoft.Design", "CA1034:NestedTypesShouldNotBeVisible", Justification = "This is a Request Service Object that is used internally within the Patient Service.")]
    public class Hl7UpdateMessageRequestSo : Hl7RequestSoWithId
    {
        public string Message { get; set; }

        public string AuditMessage { get; set; }
    }
}
