/*
 * One appointment search hit sent over WCF: start date, begin time, resource and location ids with
 * their names. Without IExtensibleDataObject, members unknown to this contract are dropped on
 * deserialization.
 */
namespace GalraNo.PatientPortal.Contract.Appointments
{
    using System;
    using System.Runtime.Serialization;

    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public class AppointmentSearchResult
    {
        [DataMember]
        public DateTime? StartDate{ get; set;}
        
        [DataMember]
        public String BeginTime { get; set; }

        [DataMember]
        public Guid ResourceId { get; set; }

        [DataMember]
        public Guid LocationId { get; set; }

        [DataMember]
        public string Resource { get; set; }

        [DataMember]
        public Location Location { get; set; }        
    }
}
