#region Includes

using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

#endregion

namespace GalraNo.PatientPortal.Contract.MasterData
{
    /// <summary>
    /// Represents a Practice Location
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class Location : IExtensibleDataObject
    {
        #region Contract Propeties

        /// <summary>
        /// ExtensionData
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Holds the Location Id
        /// </summary>
        [DataMember()]
        [Column("location_guid")]
        public Guid LocationId { get; set; }

        /// <summary>
        /// Holds the Location Type
        /// </summary>
        [DataMember()]
        [Column("location_type")]
        public Int32 LocationType { get; set; }

        /// <summary>
        /// Holds the Location Name
        /// </summary>
        [DataMember()]
        [Column("name")]
        public String LocationName { get; set; }

        /// <summary>
        /// Holds the Address Line 1
        /// </summary>
        [DataMember()]
        [Column("address_line_1")]
        public String AddressLine1 { get; set; }

        /// <summary>
        /// Holds the Address Line 2
        /// </summary>
        [DataMember()]
        [Column("address_line_2")]
        public String AddressLine2 { get; set; }

        /// <summary>
        /// Holds the City
        /// </summary>
        [DataMember()]
        [Column("city")]
        public String City { get; set; }

        /// <summary>
        /// Holds the State
        /// </summary>
        [DataMember()]
        [Column("state")]
        public String State { get; set; }

        /// <summary>
        /// Holds the Zip
        /// </summary>
        [DataMember()]
        [Column("zip")]
        public String Zip { get; set; }

        /// <summary>
        /// Holds Phone
        /// </summary>
        [DataMember()]
        [Column("phone")]
        public String Phone { get; set; }

        /// <summary>
        /// Holds Fax
        /// </summary>
        [DataMember()]
        [Column("fax")]
        public String Fax { get; set; }

        /// <summary>
        /// Holds County
        /// </summary>
        [DataMember()]
        [Column("county")]
        public String County { get; set; }

        /// <summary>
        /// Holds the CountyProximity
        /// </summary>
        [DataMember()]
        [Column("county_proximity")]
        public String CountyProximity { get; set; }

        /// <summary>
        /// Holds ClosestCounty
        /// </summary>
        [DataMember()]
        [Column("closest_county")]
        public String ClosestCounty { get; set; }

        /// <summary>
        /// Holds English
        /// </summary>
        [DataMember()]
        [Column("english")]
        public String English { get; set; }

        /// <summary>
        /// Holds Spanish
        /// </summary>
        [DataMember()]
        [Column("spanish")]
        public String Spanish { get; set; }

        /// <summary>
        /// Holds Chinese
        /// </summary>
        [DataMember()]
        [Column("chinese")]
        public String Chinese { get; set; }

        /// <summary>
        /// Holds French
        /// </summary>
        [DataMember()]
        [Column("french")]
        public String French { get; set; }

        /// <summary>
        /// Holds ClosestState
        /// </summary>
        [DataMember()]
        [Column("closest_state")]
        public String ClosestState { get; set; }

        /// <summary>
        /// Holds PracticeId
        /// </summary>
        [DataMember()]
        [Column("practice_guid")]
        public Guid PracticeId { get; set; }

        /// <summary>
        /// Holds AltPhone
        /// </summary>
        [DataMember()]
        [Column("altphone")]
        public String AltPhone { get; set; }
    
        /// <summary>
        /// Holds SundayHours
        /// </summary>
        [DataMember()]
        [Column("sundayhours")]
        public String SundayHours { get; set; }

        /// <summary>
        /// Holds MondayHours
        /// </summary>
        [DataMember()]
        [Column("mondayhours")]
        public String MondayHours { get; set; }

        /// <summary>
        /// Holds TuesdayHours
        /// </summary>
        [DataMember()]
        [Column("tuesdayhours")]
        public String TuesdayHours { get; set; }

        /// <summary>
        /// Holds WednesdayHours
        /// </summary>
        [DataMember()]
        [Column("wednesdayhours")]
        public String WednesdayHours { get; set; }

        /// <summary>
        /// Holds ThursdayHours
        /// </summary>
        [DataMember()]
        [Column("thursdayhours")]
        public String ThursdayHours { get; set; }

        /// <summary>
        /// Holds FridayHours
        /// </summary>
        [DataMember()]
        [Column("fridayhours")]
        public String FridayHours { get; set; }

        /// <summary>
        /// Holds SaturdayHours
        /// </summary>
        [DataMember()]
        [Column("saturdayhours")]
        public String SaturdayHours { get; set; }

        /// <summary>
        /// Holds SundayTime
        /// </summary>
        [DataMember()]
        [Column("sundaytime")]
        public String SundayTime { get; set; }

        /// <summary>
        /// Holds MondayTime
        /// </summary>
        [DataMember()]
        [Column("mondaytime")]
        public String MondayTime { get; set; }

        /// <summary>
        /// Holds TuesdayTime
        /// </summary>
        [DataMember()]
        [Column("tuesdaytime")]
        public String TuesdayTime { get; set; }

        /// <summary>
        /// Holds WednesdayTime
        /// </summary>
        [DataMember()]
        [Column("wednesdaytime")]
        public String WednesdayTime { get; set; }

        /// <summary>
        /// Holds ThursdayTime
        /// </summary>
        [DataMember()]
        [Column("thursdaytime")]
        public String ThursdayTime { get; set; }

        /// <summary>
        /// Holds FridayTime
        /// </summary>
        [DataMember()]
        [Column("fridaytime")]
        public String FridayTime { get; set; }

        /// <summary>
        /// Holds SaturdayTime
        /// </summary>
        [DataMember()]
        [Column("saturdaytime")]
        public String SaturdayTime { get; set; }

        /// <summary>
        /// Holds AppointmentInstructions
        /// </summary>
        [DataMember()]
        [Column("apt_instructions")]
        public String AppointmentInstructions { get; set; }

        /// <summary>
        /// Holds Miles to Closest
        /// </summary>
        [DataMember()]
        [Column("miles_to_closest")]
        public int MilesToClosest { get; set; }

        /// <summary>
        /// Holds Import Flag 
        /// </summary>
        [DataMember()]
        [Column("import_flag")]
        public String ImportFlag { get; set; }

        #endregion
    }

   
}
