/*
 * Holds one visit row from a patient's record. It is keyed by request, person, practice and visit
 * Guids, with a date range, encounter type, physician name, and medication and instruction text.
 * The Column tags name each field's source, and ExtensionData keeps elements that this class does
 * not define.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.healthportal.example/PatientPortal")]
    public class PhrVisits : IExtensibleDataObject
    {
        #region IExtensibleDataObject Implementation
        public ExtensionDataObject ExtensionData { get; set; }
        #endregion

        [DataMember]
        [Column("request_id")]
        public Guid RequestId { get; set; }

        [DataMember]
        [Column("person_id")]
        public Guid PersonId { get; set; }

        [DataMember]
        [Column("practice_id")]
        public Guid PracticeId { get; set; }

        [DataMember]
        [Column("visit_id")]
        public Guid VisitId { get; set; }

        /// <summary>
        /// DateLow and DateHigh are non-nullable, so a missing value arrives as DateTime.MinValue
        /// rather than null.
        /// </summary>
        [DataMember]
        [Column("date_low")]
        public DateTime DateLow { get; set; }

        [DataMember]
        [Column("date_high")]
        public DateTime DateHigh { get; set; }

        [DataMember]
        [Column("encounter_type")]
        public string EncounterType { get; set; }
		
		[DataMember]
       	[Column("physician_first_name")]
		public string PhysicianFirstName { get; set; }
		
		[DataMember]
		[Column("physician_last_name")]
		public string PhysicianLastName { get; set; }

		/// <summary>
		/// Medication and Instruction are single strings per visit, not lists.
		/// </summary>
		[DataMember]
		[Column("medication")]
		public string Medication { get; set; }
		
		[DataMember]
		[Column("instruction")]
		public string Instruction { get; set; }
    }
}
