/*
 * Pairs a session id with a server name for reporting, mapped to columns and serialized as a WCF
 * data contract.
 */
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Reporting
{
    [DataContract(Namespace = "http://www.portal-vendor.example/PatientPortal")]
    public class UserSessionDetails
    {
        /// <summary>
        /// This member goes on the wire as SessonId, spelled as it stands. The class does not
        /// implement IExtensibleDataObject, so unknown incoming elements are dropped.
        /// </summary>
        [DataMember]
        [Column("session_id")]
        public string SessonId { get; set; }

        [DataMember]
        [Column("server_name")]
        public string ServerName { get; set; }
    }
}
