/*
 * Carries one audit entry as a sealed WCF data contract: a user name, what the history is for, an
 * event description and its date; IExtensibleDataObject keeps undeclared members across a round
 * trip.
 */
namespace GalraNo.PatientPortal.Contract.PHR
{
    using System;
    using System.Runtime.Serialization;

    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public sealed class AuditHistory : IExtensibleDataObject
    {
        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember]
        public string UserName { get; set; }

        [DataMember]
        public string HistoryFor { get; set; }

        [DataMember]
        public string EventDescription { get; set; }

        [DataMember]
        public DateTime EventDate { get; set; }
    }
}
