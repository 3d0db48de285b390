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
            Female = FEMALE
        }

        public string PersonId { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public DateTime DateOfBirth { get; set; }
        /// <summary>State of residence.</summary>
        public string State { get; set; }
        public GENDER Gender { get; set; }
    }
}
