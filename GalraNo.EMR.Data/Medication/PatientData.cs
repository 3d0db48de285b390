using System;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>The patient of a chart: the person fields that the e-coupon and drug-information requests send.</summary>
    public class PatientData
    {
        /// <summary>
        /// Gender of the patient. Callers spell it two ways (MALE/FEMALE/UNKNOWN and Male/Female): the second
        /// spelling names the same values.
        /// </summary>
        public enum GENDER
        {
            UNKNOWN,
            MALE,
            FEMALE,
            Male = MALE,
            Female = FEMALE,
            // Named by the refill screens for a sex not given; no source numbers it: new value, uniqueness only.
            NOTSPECIFIED
        }

        public string PersonId { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string MiddleName { get; set; }
        public DateTime DateOfBirth { get; set; }
        /// <summary>State of residence.</summary>
        public string State { get; set; }
        public GENDER Gender { get; set; }
        /// <summary>Latest encounter and next appointment in the practice (DateTime.MinValue: none).</summary>
        public DateTime LastVisitDate { get; set; }
        public DateTime NextAppointmentDate { get; set; }
    }
}
