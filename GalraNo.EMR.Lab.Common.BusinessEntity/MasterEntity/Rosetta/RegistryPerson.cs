using System;

namespace GalraNo.EMR.Lab.Common.BusinessEntity.MasterEntity.Rosetta
{
    /// <summary>
    /// A patient as an immunization registry knows it: the search criteria of a registry query, and the patients
    /// that a registry returns.
    /// </summary>
    public class RegistryPerson
    {
        public RegistryPerson()
            : this(Guid.Empty, string.Empty)
        {
        }

        public RegistryPerson(Guid galraNoID, string externalID)
        {
            GalraNoID = galraNoID;
            ExternalID = externalID;
            MothersName = new NonPatientName();
            FathersName = new NonPatientName();
        }

        public Guid GalraNoID { get; set; }
        public string ExternalID { get; set; }

        public string LastName { get; set; }
        public string FirstName { get; set; }
        public string MiddleName { get; set; }
        public string Suffix { get; set; }
        public string Prefix { get; set; }
        public string Degree { get; set; }

        public DateTime? DOB { get; set; }
        public DateTime? BirthDate { get; set; }
        public string BirthState { get; set; }
        public Sex Sex { get; set; }
        public MaritalStatus MaritalStatus { get; set; }
        public string SSN { get; set; }
        public string RegistrationNumber { get; set; }
        public string MedicaidNumber { get; set; }
        public ExtendedAddress HomeAddress { get; set; }

        public Relationship Relationship { get; set; }
        public string MothersMaidenName { get; set; }
        public NonPatientName MothersName { get; set; }
        public string MothersSSN { get; set; }
        public NonPatientName FathersName { get; set; }
        public string FathersSSN { get; set; }

        /// <summary>True when nothing is given to search by.</summary>
        public bool IsEmpty()
        {
            return GalraNoID == Guid.Empty && string.IsNullOrEmpty(ExternalID)
                && string.IsNullOrEmpty(LastName) && string.IsNullOrEmpty(FirstName) && string.IsNullOrEmpty(MiddleName)
                && !BirthDate.HasValue && !DOB.HasValue && string.IsNullOrEmpty(BirthState)
                && string.IsNullOrEmpty(SSN) && string.IsNullOrEmpty(RegistrationNumber) && string.IsNullOrEmpty(MedicaidNumber)
                && string.IsNullOrEmpty(MothersMaidenName) && (MothersName == null || MothersName.IsEmpty())
                && string.IsNullOrEmpty(MothersSSN) && (FathersName == null || FathersName.IsEmpty())
                && string.IsNullOrEmpty(FathersSSN);
        }
    }
}
