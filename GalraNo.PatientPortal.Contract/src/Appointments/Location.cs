/*
 * Contact details, address and weekly opening hours of a practice location, sent over WCF and
 * mapped to columns through Column attributes. Every member is a string except the nested address.
 */
namespace GalraNo.PatientPortal.Contract.Appointments
{
    using System.Runtime.Serialization;
    using GalraNo.iFX.Data.Entity;

 	[DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public class Location
    {
        
        [Column("practice_guid")]
        [DataMember]
        public string NxPracticeID { get; set; }

        [Column("location_guid")]
        [DataMember]
        public string BRILELIXLocationID { get; set; }

        [Column("location_type")]
        [DataMember]
        public string LocationType { get; set; }

        [Column("phone")]
        [DataMember]
        public string Phone { get; set; }

        [DataMember]
        [Column("altphone")]
        public string AltPhone { get; set; }

        [DataMember]
        [Column("fax")]
        public string Fax { get; set; }

        /// <summary>
        /// The only member without a Column attribute, because it is a nested BaseLocation rather
        /// than a single column value.
        /// </summary>
        [DataMember]
        public BaseLocation Address { get; set; }

        /// <summary>
        /// Hours are free-form strings, one property per weekday from Sunday to Saturday, with no
        /// parsing or validation.
        /// </summary>
        [DataMember]
        [Column("sundayHours")]
        public string SundayHours { get; set; }

        [DataMember]
        [Column("mondayHours")]
        public string MondayHours { get; set; }

        [DataMember]
        [Column("tuesdayHours")]
        public string TuesdayHours { get; set; }

        [DataMember]
        [Column("wednesdayHours")]
        public string WednesdayHours { get; set; }

        [DataMember]
        [Column("thursdayHours")]
        public string ThursdayHours { get; set; }

        [Column("fridayHours")]
        [DataMember]
        public string FridayHours { get; set; }

        [DataMember]
        [Column("saturdayHours")]
        public string SaturdayHours { get; set; }
    }
}
