/*
 * Holds the filters for an appointment search as a WCF data contract, and each member's wire name
 * is taken from its property name, so renaming a property changes the contract.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Appointments
{
    /// <summary>
    /// DataContractSerializer follows DataContract over Serializable, so only the DataMember
    /// properties go over WCF.
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class AppointmentSearchCriteria
    {
        [DataMember]
        public Guid NXPracticeId { get; set; }
        [DataMember]
        public Guid ProviderClassOrResources { get; set; }
        [DataMember]
        public Guid EventId { get; set; }
        [DataMember]
        public Guid LocationId { get; set; }
        [DataMember]
        public string AppointmentReason { get; set; }
        [DataMember]
        public int Priority { get; set; }
        /// <summary>
        /// Times and dates travel as strings and aren't parsed here, so the sender and receiver
        /// must agree on their format.
        /// </summary>
        [DataMember]
        public string StartTime { get; set; }
        [DataMember]
        public string EndTime { get; set; }
        [DataMember]
        public string StartDate { get; set; }
        [DataMember]
        public string EndDate { get; set; }
        /// <summary>
        /// There is one flag per weekday, and all seven default to false.
        /// </summary>
        [DataMember]
        public bool IsPickedMonday { get; set; }
        [DataMember]
        public bool IsPickedTuesday { get; set; }
        [DataMember]
        public bool IsPickedWednsday { get; set; }
        [DataMember]
        public bool IsPickedThursday { get; set; }
        [DataMember]
        public bool IsPickedFriday { get; set; }
        [DataMember]
        public bool IsPickedSaturday { get; set; }
        [DataMember]
        public bool IsPickedSunday { get; set; }
        /// <summary>
        /// ResultsLimit defaults to 0 when it isn't set.
        /// </summary>
        [DataMember]
        public int ResultsLimit { get; set; }
        [DataMember]
        public bool UseProviderClass { get; set; }
        [DataMember]
        public string LastStartTime { get; set; }
        [DataMember]
        public string LastStartDate { get; set; }
    }
}
