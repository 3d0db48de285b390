/*
 * Serializable record of a change to a master patient index entry, carrying the new and prior MPI
 * values, the event type, the affected domain names and a merge domain.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.PatientServices.Core.Contracts;

namespace GalraNo.Hie.PatientServices.Core.Contracts {
    [DataContract]
    public class PixManagerEvent {
        [DataMember]
        public Guid Id { get; set; }
        [DataMember]
        public int Mpi { get; set; }
        [DataMember]
        public int PriorMpi { get; set; }
        [DataMember]
        public EventType EventType { get; set; }
        [DataMember]
        public List<string> DomainsAffected { get; set; }
        [DataMember]
        public string MergeDomain { get; set; }

        /// <summary>
        /// The text omits PriorMpi and MergeDomain; domain names are joined with ", ".
        /// </summary>
        public override string ToString() {
            var domains = DomainsAffected.Join(", ");
            return "Id: {0} \nMpi: {1} \nEventType: {2} \nDomains {3}".FormatStr(Id, Mpi, EventType, domains);
        }


    }
}
