using System;

namespace GalraNo.GaldaRel.Guardian
{
    // The sample person the template editors preview a template with.
    public partial class NGWebPerson
    {
        /// <summary>A person's sex (no source gives the values: only uniqueness matters).</summary>
        public enum GenderType
        {
            Unknown,
            Male,
            Female
        }

        public GenderType Gender { get; set; }

        /// <summary>
        /// A person of a name, sex and birth date. The five values after the birth date, which the samples pass
        /// as nulls, true and empty texts, are not kept: no source tells what they are.
        /// </summary>
        public NGWebPerson(string firstName, string middleInitial, string lastName, string salutation, GenderType gender, DateTime? dateOfBirth,
            object detail1, object detail2, bool flag, string text1, string text2)
            : this()
        {
            FirstName = firstName;
            MiddleInitial = middleInitial;
            LastName = lastName;
            Salutation = salutation ?? string.Empty;
            Gender = gender;
            DateOfBirth = dateOfBirth;
        }
    }
}

namespace GalraNo.GaldaRel.Practice
{
    using GalraNo.GaldaRel.Contracts;

    // The sample provider and location of the template previews.
    public partial class GaldaRelProvider
    {
        public string MiddleInitial { get; set; }

        public GaldaRelProvider(string id, string firstName, string lastName, string middleInitial, string description)
            : this()
        {
            Id = id;
            FirstName = firstName;
            LastName = lastName;
            MiddleInitial = middleInitial;
            Name = description;
        }
    }

    public partial class GaldaRelLocation
    {
        public GaldaRelLocation(string id, string name, GaldaRelPractice practice, BaseLocation address)
            : this()
        {
            Id = id;
            Name = name;
            PracticeID = practice == null ? string.Empty : practice.PracticeId;
            NxPracticeID = practice == null ? string.Empty : practice.Id;
            Address = address;
        }
    }
}

namespace GalraNo.GaldaRel.Contracts
{
    // An address by its parts (the order the template samples give them in).
    public partial class BaseLocation
    {
        public BaseLocation()
        { }

        public BaseLocation(string addressLine1, string addressLine2, string state, string city, string zip, string country, string county)
        {
            AddressLine1 = addressLine1;
            AddressLine2 = addressLine2;
            State = state;
            City = city;
            Zip = zip;
            Country = country;
            County = county;
        }

        public string Country { get; set; }

        public string County { get; set; }
    }
}
