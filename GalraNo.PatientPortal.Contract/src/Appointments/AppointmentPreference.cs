/*
 * Data contract for one person's appointment preference at a practice. Column attributes map each
 * property onto a database column, and each property is also serialized under the PatientPortal
 * namespace.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;
using GalraNo.iFX.Data;



namespace GalraNo.PatientPortal.Contract.Appointments
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class AppointmentPreference
    {
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// MsgCategory is the only integer identifier here. Every other identifier is a Guid, so an
        /// unset one reads as Guid.Empty.
        /// </summary>
        [DataMember]
        [Column("msg_category_id")]
        public int MsgCategory { get; set; }

        [Column("msg_sub_category_id")]
        [DataMember]
        public Guid MsgSubCategory { get; set; }

        [DataMember]
        [Column("nx_practice_id")]
        public Guid NxPracticeId { get; set; }

        [DataMember]
        [Column("online_identity_id")]
        public Guid OnlineIdentity { get; set; }

        /// <summary>
        /// PersonId reads the pin_guid column, so queries must use that column name rather than one
        /// matching the property.
        /// </summary>
        [Column("pin_guid")]
        [DataMember]
        public Guid PersonId { get; set; }

        [DataMember]
        [Column("location_id")]
        public Guid LocationId { get; set; }
    }
}
