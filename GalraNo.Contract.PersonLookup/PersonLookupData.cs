using System;
using System.Runtime.Serialization;

namespace GalraNo.Contract.PersonLookup
{
    /// <summary>
    /// The search criteria of Find: the start of the last and first names and the date of birth (yyyyMMdd, as
    /// stored); a criterion left empty does not narrow the search.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com")]
    public class FilterCriteria
    {
        [DataMember]
        public string LastName { get; set; }

        [DataMember]
        public string FirstName { get; set; }

        [DataMember]
        public string DateOfBirth { get; set; }
    }

    /// <summary>
    /// One person found: the person's id and numbers (the practice's medical record number where the person is
    /// its patient), name, date of birth (yyyyMMdd), sex, social security number and home phone.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com")]
    public class LookupResult
    {
        [DataMember]
        public Guid PersonId { get; set; }

        [DataMember]
        public string PersonNumber { get; set; }

        [DataMember]
        public string OtherIdNumber { get; set; }

        [DataMember]
        public string MedicalRecordNumber { get; set; }

        [DataMember]
        public string LastName { get; set; }

        [DataMember]
        public string FirstName { get; set; }

        [DataMember]
        public string MiddleName { get; set; }

        [DataMember]
        public string DateOfBirth { get; set; }

        [DataMember]
        public string Sex { get; set; }

        [DataMember]
        public string SSN { get; set; }

        [DataMember]
        public string HomePhone { get; set; }
    }

    /// <summary>The lookup's display settings: how many people a lookup lists for the user (0 where none is set).</summary>
    [DataContract(Namespace = "http://www.galrano.com")]
    public class PersonLookUpDisplay
    {
        [DataMember]
        public int LookupLimit { get; set; }
    }
}
