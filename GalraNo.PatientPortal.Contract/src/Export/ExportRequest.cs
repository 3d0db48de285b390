/*
 * Carries one export request across a service boundary as a data contract, where every property
 * except ProxyId is a data member and so is written and read by the data contract serializer.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Export
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public sealed class ExportRequest
    {
        [DataMember]
        public Guid InternalGuid { get; set; }

        [DataMember]
        public Guid TypeGuid { get; set; }

        [DataMember]
        public Guid PracticeId { get; set; }

        [DataMember]
        public int MessageParam1 { get; set; }

        [DataMember]
        public int SendAttemptCount { get; set; }

        [DataMember]
        public DateTime LastSendAttempt { get; set; }

        [DataMember]
        public string Type { get; set; }

        [DataMember]
        public string FileName { get; set; }

        [DataMember]
        public string MessageParam7 { get; set; }

        [DataMember]
        public string Message { get; set; }

        [DataMember]
        public DateTime CreateTimeStamp { get; set; }

        /// <summary>
        /// Without DataMember the data contract serializer skips this value, so after a round trip
        /// it comes back as Guid.Empty.
        /// </summary>
        public Guid ProxyId { get; set; }
    }
}
