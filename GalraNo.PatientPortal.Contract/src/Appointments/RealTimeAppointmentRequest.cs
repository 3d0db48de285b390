/*
 * Carries one patient's appointment request as a WCF data contract, and none of its properties has
 * a ColumnAttribute, so it is only a wire shape.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;
using System.Xml.Serialization;

namespace GalraNo.PatientPortal.Contract.Appointments
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class RealTimeAppointmentRequest
    {
        [DataMember]
        public Guid Id { get; set; }

        [DataMember]
        public Guid EventId { get; set; }

        [DataMember]
        public Guid LocationId { get; set; }

        [DataMember]
        public Guid PersonId { get; set; }

        /// <summary>
        /// This is the only integer identifier, and the rest are Guids that default to Guid.Empty.
        /// </summary>
        [DataMember]
        public int EMRUserId { get; set; }

        [DataMember]
        public Guid NXPracticeId { get; set; }

        /// <summary>
        /// The requested date and start time are strings and are left unparsed here.
        /// </summary>
        [DataMember]
        public string RequestedDate { get; set; }

        [DataMember]
        public string RequestedStartTime { get; set; }

        [DataMember]
        public Guid ResourceId { get; set; }

        [DataMember]
        public string RequestReason { get; set; }
    }
}
