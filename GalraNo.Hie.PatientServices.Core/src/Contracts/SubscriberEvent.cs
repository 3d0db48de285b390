/*
 * Serializable per-subscriber copy of a PixManagerEvent. The constructor takes the event's MPI
 * values, type and merge domain, tags them with a subscriber id and links back to the source
 * through PixManagerEventId.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.PatientServices.Core.Contracts {
    [DataContract]
    public class SubscriberEvent {
        public SubscriberEvent() {}

        /// <summary>
        /// DomainsAffected is not carried over; only the fields assigned below reach the subscriber
        /// copy.
        /// </summary>
        public SubscriberEvent(PixManagerEvent @event, int subscriberId) {
            // A fresh id is made per call, so fanning one event out to several subscribers gives
            // each copy its own id while all share the event's id.
            Id = Guid.NewGuid();
            PixManagerEventId = @event.Id;
            Mpi = @event.Mpi;
            EventType = @event.EventType;
            SubscriberId = subscriberId;
            PriorPatientMpi = @event.PriorMpi;
            MergeDomain = @event.MergeDomain;
        }

        [DataMember]
        public Guid Id { get; set; }
        [DataMember]
        public Guid PixManagerEventId { get; set; }
        [DataMember]
        public int Mpi { get; set; }
        [DataMember]
        public EventType EventType { get; set; }
        [DataMember]
        public int SubscriberId { get; set; }
        [DataMember]
        public int PriorPatientMpi { get; set; }
        [DataMember]
        public string MergeDomain { get; set; }

        public override string ToString() {
            return "Id: {0} \nMpi: {1} \nEventType: {2} \nPixManagerEventId {3} \nSubscriberId: '{4}'"
                .FormatStr(Id, Mpi, EventType, PixManagerEventId, SubscriberId);
        }
    }
}
