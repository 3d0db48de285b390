using System;
using System.Collections.Generic;

namespace GalraNo.Hie.Gateway.Proxy
{
    /// <summary>A patient as the master patient index holds it.</summary>
    public class Patient
    {
        public string ExternalId { get; set; }

        /// <summary>The patient's id here (the person number).</summary>
        public string InternalId { get; set; }

        public string FirstName { get; set; }

        public string MiddleName { get; set; }

        public string LastName { get; set; }

        public string NamePrefix { get; set; }

        public string NameSuffix { get; set; }

        public string Sex { get; set; }

        public DateTime Birthday { get; set; }

        public DateTime DateOfDeath { get; set; }

        public string DeceasedFlag { get; set; }

        public string SSN { get; set; }

        public string MothersMaidenName { get; set; }

        public string HomePhoneNumber { get; set; }

        public string HomePhoneComment { get; set; }

        public string SecondHomePhoneNumber { get; set; }

        public string SecondHomePhoneComment { get; set; }

        public string WorkPhoneNumber { get; set; }

        public string WorkPhoneComment { get; set; }

        public string WorkPhoneExtension { get; set; }

        public string MobilePhoneNumber { get; set; }

        public string MobilePhoneComment { get; set; }

        public string EmailAddress { get; set; }

        public Address Address { get; set; }

        public List<CodedValue> Races { get; set; }

        public CodedValue MaritalStatus { get; set; }

        public CodedValue Religion { get; set; }

        public CodedValue Ethnicity { get; set; }

        public CodedValue Church { get; set; }

        public CodedValue Language { get; set; }
    }

    /// <summary>A patient's postal address.</summary>
    public class Address
    {
        public string Address1 { get; set; }

        public string Address2 { get; set; }

        public string City { get; set; }

        public string State { get; set; }

        public string ZipCode { get; set; }

        public string AddressTypeCode { get; set; }
    }

    /// <summary>A coded value (race, language, marital status…) and its description.</summary>
    public class CodedValue
    {
        public string Code { get; set; }

        public string Description { get; set; }
    }
}
